' Event handlers for a form that edits the row selected in gridGunList and the rows of the summary
' grid gridSoukatu, writing into shared arrays such as statusZumen, sankakuFile, statusHyou and
' HyouSoukatu by grid row index. Most edits then clear and refresh frmPreview and call
' clsUndo.MakeUndoData, so the preview and the undo history follow each change. Column 0 of
' gridSoukatu holds a tag ("加算", "控除", "無視" or blank) that CalcSoukatu uses to total column 4 into
' the last row before saving and re-setting the table. LoadSoukatu refills that grid from
' HyouSoukatu and recalculates. StartEdit, RowColChange and EnterCell apply the same rules to
' decide which cells can be edited and which IME mode is used.
Option Strict Off
Option Explicit On

Partial Friend Class FormPreviewOperate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets or clears bit 0 of HyoujiSettei for the selected row. optGunDisplay1 ORs in 1, and
    ''' optGunDisplay0 ANDs with &amp;HFE, which keeps bits 1 to 7 and drops bit 0 and any bit above
    ''' 7. For example, 6 becomes 7 with optGunDisplay1, and 7 becomes 6 with optGunDisplay0.
    ''' </summary>
    Private Sub optDisplay_CheckedChanged(sender As Object, e As EventArgs) Handles optGunDisplay1.CheckedChanged, optGunDisplay0.CheckedChanged
        On Error Resume Next

        ' While mnInitializing is True, changes are ignored, so setting the buttons from code
        ' writes nothing back and records no undo step.
        If mnInitializing = False Then
            With TryCast(sender, System.Windows.Forms.RadioButton)
                ' Both buttons raise CheckedChanged when the choice switches, but only the newly
                ' checked one passes this test, so each switch is applied once.
                If .Checked Then
                    If Not .Equals(optGunDisplay0) Then
                        statusZumen(gridGunList.Row).HyoujiSettei =
                            statusZumen(gridGunList.Row).HyoujiSettei Or 1
                    Else
                        statusZumen(gridGunList.Row).HyoujiSettei =
                            statusZumen(gridGunList.Row).HyoujiSettei And &HFE
                    End If
                    frmPreview.ClearScreen()
                    frmPreview.RefreshPreview()
                    clsUndo.MakeUndoData()
                End If
            End With
        End If
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Maps the four buttons to MensekiType 1 to 4 for the selected row and writes the matching tag
    ''' into column 4 of gridGunList. When HyouKazu is 0, it also writes the tag into the summary
    ''' table's Num.
    ''' </summary>
    Private Sub optCalc_CheckedChanged(sender As Object, e As EventArgs) Handles optGunCalc3.CheckedChanged, optGunCalc0.CheckedChanged, optGunCalc2.CheckedChanged, optGunCalc1.CheckedChanged
        On Error Resume Next

        If sankakuFile Is Nothing Then Exit Sub

        Dim Index As Integer
        Dim bChanged As Boolean
        With TryCast(sender, System.Windows.Forms.RadioButton)
            If .Checked Then
                If .Equals(optGunCalc0) Then
                    Index = 0
                ElseIf .Equals(optGunCalc1) Then
                    Index = 1
                ElseIf .Equals(optGunCalc2) Then
                    Index = 2
                ElseIf .Equals(optGunCalc3) Then
                    Index = 3
                End If
                ' Index is 0-based and MensekiType is 1-based, hence the -1. For example,
                ' MensekiType 3 with optGunCalc2 gives Index 2, so bChanged is False. The values
                ' below are still written, but there is no redraw and no undo step.
                bChanged = (Index <> sankakuFile(gridGunList.Row).MensekiType - 1)
                Select Case Index
                    Case 0
                        sankakuFile(gridGunList.Row).MensekiType = 1
                        gridGunList(gridGunList.Row, 4) = "加算"
                    Case 1
                        sankakuFile(gridGunList.Row).MensekiType = 2
                        gridGunList(gridGunList.Row, 4) = "無視"
                    Case 2
                        sankakuFile(gridGunList.Row).MensekiType = 3
                        gridGunList(gridGunList.Row, 4) = "控除"
                    Case 3
                        sankakuFile(gridGunList.Row).MensekiType = 4
                        gridGunList(gridGunList.Row, 4) = ""
                End Select
                If HyouKazu = 0 Then
                    Select Case Index
                        Case 0
                            HyouSoukatu.Item(gridGunList.Row).Num = "加算"
                        Case 1
                            HyouSoukatu.Item(gridGunList.Row).Num = "無視"
                        Case 2
                            HyouSoukatu.Item(gridGunList.Row).Num = "控除"
                        Case 3
                            ' The summary tag here is two full-width spaces rather than an empty
                            ' string. Both CalcSoukatu and gridSoukatu_MouseDown send this value
                            ' to their Case Else.
                            HyouSoukatu.Item(gridGunList.Row).Num = "　　"
                    End Select
                End If
            End If
            If bChanged Then
                frmPreview.ClearScreen()
                frmPreview.RefreshPreview()
                clsUndo.MakeUndoData()
            End If
        End With
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Index records which box was clicked: 0 is the line colour, 1 the fill colour, and 2 the fill
    ''' pattern.
    ''' </summary>
    Private Sub picColor_Click(sender As Object, e As EventArgs) Handles picGunFillPattern.Click, picGunFillColor.Click, picGunLineColor.Click
        On Error Resume Next

        Dim Index As Integer
        Dim bChanged As Boolean
        With TryCast(sender, System.Windows.Forms.PictureBox)
            If sender.Equals(picGunLineColor) Then
                Index = 0
            ElseIf sender.Equals(picGunFillColor) Then
                Index = 1
            ElseIf sender.Equals(picGunFillPattern) Then
                Index = 2
            End If
        End With
        ' From here on, errors jump to EndRtn and are reported through ErrorShori instead of being
        ' skipped.
        On Error GoTo EndRtn
        If sankakuGunCount = 0 Then Exit Sub

        Dim cView As New ColorDialog

        Using cView
            Dim nRow As Integer
            nRow = gridGunList.Row

            Select Case Index
                Case 0
                    ' Colours are stored as OLE colour integers and converted for the dialog. If
                    ' the dialog is cancelled, Color keeps the value set here, so normally nothing
                    ' is marked as changed.
                    cView.Color = ColorTranslator.FromOle(statusZumen(nRow).IroOuter)
                    cView.ShowDialog()
                    If statusZumen(nRow).IroOuter <> ColorTranslator.ToOle(cView.Color) Then
                        statusZumen(nRow).IroOuter = ColorTranslator.ToOle(cView.Color)
                        picGunLineColor.BackColor = cView.Color
                        bChanged = True
                    End If
                Case 1
                    cView.Color = ColorTranslator.FromOle(statusZumen(nRow).IroInner)
                    cView.ShowDialog()
                    If statusZumen(nRow).IroInner <> ColorTranslator.ToOle(cView.Color) Then
                        statusZumen(nRow).IroInner = ColorTranslator.ToOle(cView.Color)
                        picGunFillColor.BackColor = cView.Color
                        ' The pattern swatch is redrawn as well, because its brush is built from
                        ' IroInner.
                        DrawColorBox(2, nRow)
                        bChanged = True
                    End If
                Case 2
                    ' Each click on the pattern box moves IroStyle one step through 0 to 7 without
                    ' opening a dialog. For example, 7 becomes 8, which wraps to 0.
                    statusZumen(nRow).IroStyle += 1
                    If statusZumen(nRow).IroStyle > 7 Then statusZumen(nRow).IroStyle = 0
                    statusZumen(nRow).IroStyle = statusZumen(nRow).IroStyle
                    DrawColorBox(2, nRow)
                    bChanged = True
            End Select
            cView.Dispose()
        End Using
        If bChanged = True Then
            frmPreview.ClearScreen()
            frmPreview.RefreshPreview()
            clsUndo.MakeUndoData()
        End If
EndRtn:
        If Err.Number Then ErrorShori("fGunSet-Picture2_Click")
    End Sub

    ''' <summary>
    ''' Refreshes one swatch from statusZumen(nRow). Index 0 and 1 set a back colour from the stored
    ''' OLE value, and 2 paints a new bitmap with the brush that GetBrushHatchStyle returns for
    ''' IroInner and IroStyle.
    ''' </summary>
    Public Sub DrawColorBox(ByVal Index As Integer, ByVal nRow As Integer)
        On Error Resume Next
        If sankakuGunCount = 0 Then Exit Sub

        Select Case Index
            Case 0
                picGunLineColor.BackColor = ColorTranslator.FromOle(statusZumen(nRow).IroOuter)
            Case 1
                picGunFillColor.BackColor = ColorTranslator.FromOle(statusZumen(nRow).IroInner)
            Case 2
                ' The old bitmap is disposed before it is replaced, so repeated redraws do not
                ' accumulate undisposed images.
                If picGunFillPattern.Image IsNot Nothing Then picGunFillPattern.Image.Dispose()
                picGunFillPattern.Image = New Bitmap(picGunFillPattern.Width, picGunFillPattern.Height)
                Using gr As Graphics = Graphics.FromImage(picGunFillPattern.Image)
                    Using fillBrush As Brush = GetBrushHatchStyle(statusZumen(nRow).IroInner, statusZumen(nRow).IroStyle, True)
                        gr.FillRectangle(fillBrush, 0, 0, picGunFillPattern.Width, picGunFillPattern.Height)
                    End Using
                End Using
                ' The bitmap is drawn into after it has been assigned, so the box is invalidated
                ' to show the new content.
                picGunFillPattern.Invalidate()
        End Select
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Numpad 0, 1, 2 and 9 jump the slider to 0, 180, 270 and 90. Setting Value raises
    ''' ValueChanged, which sliderAngle_Scroll handles.
    ''' </summary>
    Private Sub sliderAngle_KeyDown(sender As Object, e As KeyEventArgs) Handles sliderGunAngle.KeyDown
        On Error Resume Next

        If e.KeyCode = System.Windows.Forms.Keys.NumPad0 Then
            sliderGunAngle.Value = 0
        ElseIf e.KeyCode = System.Windows.Forms.Keys.NumPad1 Then
            sliderGunAngle.Value = 180
        ElseIf e.KeyCode = System.Windows.Forms.Keys.NumPad2 Then
            sliderGunAngle.Value = 270
        ElseIf e.KeyCode = System.Windows.Forms.Keys.NumPad9 Then
            sliderGunAngle.Value = 90
        End If
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Handles both Scroll and ValueChanged. Because the slider value is compared with the stored
    ''' Angle, the second event for the same value does nothing, and each change gives one redraw
    ''' and one undo step.
    ''' </summary>
    Private Sub sliderAngle_Scroll(sender As Object, e As EventArgs) Handles sliderGunAngle.Scroll, sliderGunAngle.ValueChanged
        On Error Resume Next

        If statusZumen(gridGunList.Row).Angle <> sliderGunAngle.Value Then
            ' The label shows Yukosuti of the slider value with a degree mark, while Angle stores
            ' the raw slider value.
            lblAngle.Text = Yukosuti(sliderGunAngle.Value).ToString & "ﾟ"
            statusZumen(gridGunList.Row).Angle = sliderGunAngle.Value
            ' TriangleNameIti runs for the row after the new angle is stored and before the
            ' preview is redrawn.
            Call TriangleNameIti(gridGunList.Row)
            frmPreview.ClearScreen()
            frmPreview.RefreshPreview()
            clsUndo.MakeUndoData()
        End If
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub txtGunName_TextChanged(sender As Object, e As EventArgs) Handles txtGunName.TextChanged
        On Error Resume Next

        ' The comparison skips text that is already stored. The name goes to Sonota and to column
        ' 1 of gridGunList in every case, but the summary table, preview and undo are updated only
        ' when HyouKazu is 0.
        If statusZumen(gridGunList.Row).Sonota <> txtGunName.Text Then
            statusZumen(gridGunList.Row).Sonota = txtGunName.Text
            gridGunList(gridGunList.Row, 1) = txtGunName.Text
            If HyouKazu = 0 Then
                HyouSoukatu.Item(gridGunList.Row).A = txtGunName.Text
                Call SoukatuHyouSet()
                frmPreview.ClearScreen()
                frmPreview.RefreshPreview()
                clsUndo.MakeUndoData()
            End If
        End If
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Column 1 edits go to Sonota and column 5 edits go to Tekiyo. When HyouKazu is 0, these are
    ''' written to statusZumen for rows up to sankakuGunCount; otherwise they go to statusHyou for
    ''' rows below HyouKazu.
    ''' </summary>
    Private Sub gridSoukatu_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridSoukatu.AfterEdit
        On Error Resume Next

        Select Case gridSoukatu.Col

            Case 1
                If HyouKazu = 0 Then
                    If gridSoukatu.Row <= sankakuGunCount Then
                        statusZumen(gridSoukatu.Row).Sonota =
                            ThatsNull(gridSoukatu.Item(gridSoukatu.Row, gridSoukatu.Col))
                    End If
                ElseIf gridSoukatu.Row < HyouKazu Then
                    statusHyou(gridSoukatu.Row).Sonota =
                        ThatsNull(gridSoukatu.Item(gridSoukatu.Row, gridSoukatu.Col))
                End If

            Case 4
                ' Column 4 is handled only when column 2 holds 1, the same rule StartEdit uses.
                ' The entry as typed is copied to column 3, and column 4 gets the RoundAreaText
                ' form of its number.
                If ThatsNullInt(gridSoukatu.Item(gridSoukatu.Row, 2)) = 1 Then
                    gridSoukatu.Item(gridSoukatu.Row, 3) = gridSoukatu.Item(gridSoukatu.Row, 4)
                    gridSoukatu.Item(gridSoukatu.Row, 4) = RoundAreaText(ThatsNullNum(gridSoukatu.Item(gridSoukatu.Row, 4)))
                End If

            Case 5
                If HyouKazu = 0 Then
                    If gridSoukatu.Row <= sankakuGunCount Then
                        statusZumen(gridSoukatu.Row).Tekiyo =
                            ThatsNull(gridSoukatu.Item(gridSoukatu.Row, gridSoukatu.Col))
                    End If
                ElseIf gridSoukatu.Row < HyouKazu Then
                    statusHyou(gridSoukatu.Row).Tekiyo =
                        ThatsNull(gridSoukatu.Item(gridSoukatu.Row, gridSoukatu.Col))
                End If
        End Select
        ' After any edit, totals are recomputed, the list grid is refreshed and an undo step is
        ' recorded, in that order.
        Call CalcSoukatu()
        Call SetGridGunList()
        clsUndo.MakeUndoData()
        ' The IME mode is reset with the same rules as gridSoukatu_EnterCell.
        Select Case gridSoukatu.Col
            Case 1, 5
                Select Case gridSoukatu.Row
                    Case 0
                        gridSoukatu.ImeMode = ImeMode.Off
                    Case gridSoukatu.Rows.Count - 1
                        gridSoukatu.ImeMode = ImeMode.Off
                    Case Else
                        gridSoukatu.ImeMode = ImeMode.On
                End Select
            Case Else
                gridSoukatu.ImeMode = ImeMode.Off
        End Select

        If Err.Number Then Err.Clear()
    End Sub

    Private Sub gridSoukatu_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridSoukatu.StartEdit
        On Error Resume Next

        ' Edits are cancelled in column 0, in header row 0, in the last row (which holds the
        ' total), and in column 4 unless column 2 holds 1.
        If e.Col = 0 Then e.Cancel = True
        If e.Row = 0 Then e.Cancel = True
        If e.Row > 0 AndAlso e.Row < gridSoukatu.Rows.Count - 1 AndAlso e.Col = 4 Then
            If ThatsNullInt(gridSoukatu.Item(e.Row, 2)) <> 1 Then
                e.Cancel = True
            End If
        End If
        If e.Row = gridSoukatu.Rows.Count - 1 Then e.Cancel = True
        If Err.Number Then Err.Clear()

        ' msBeofreTextSoukatu keeps the cell text as it was before the edit.
        msBeofreTextSoukatu = ThatsNull(gridSoukatu.Item(gridSoukatu.Row, gridSoukatu.Col))
    End Sub

    Private Sub gridSoukatu_EnterCell(sender As Object, e As System.EventArgs) Handles gridSoukatu.EnterCell
        On Error Resume Next

        Select Case gridSoukatu.Col
            Case 1, 5
                Select Case gridSoukatu.Row
                    Case 0
                        gridSoukatu.ImeMode = ImeMode.Off
                    Case gridSoukatu.Rows.Count - 1
                        gridSoukatu.ImeMode = ImeMode.Off
                    Case Else
                        gridSoukatu.ImeMode = ImeMode.On
                End Select
            Case Else
                gridSoukatu.ImeMode = ImeMode.Off
        End Select
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub gridSoukatu_KeyDown(sender As Object, e As KeyEventArgs) Handles gridSoukatu.KeyDown
        On Error Resume Next

        HandleGridClipBoard(TryCast(sender, C1.Win.C1FlexGrid.C1FlexGrid), e, False)
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Clicking column 0 cycles the tag: "加算" to "控除" to "無視" to blank and back to "加算". When
    ''' HyouKazu is 0 and the row is within sankakuGunCount, MensekiType is set to 3, 2, 4 or 1,
    ''' matching the codes used in optCalc_CheckedChanged.
    ''' </summary>
    Private Sub gridSoukatu_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles gridSoukatu.MouseDown
        On Error Resume Next

        If gridSoukatu.MouseCol = 0 Then
            Dim nRow As Integer = gridSoukatu.MouseRow
            If nRow = 0 Then Exit Sub
            ' nRow + 1 reaching Rows.Count means the click was on the total row, which is left
            ' alone like header row 0.
            If nRow + 1 >= gridSoukatu.Rows.Count Then Exit Sub
            Select Case ThatsNull(gridSoukatu.Item(nRow, 0))
                Case "控除"
                    gridSoukatu.Item(nRow, 0) = "無視"
                    If HyouKazu = 0 Then If nRow <= sankakuGunCount Then sankakuFile(nRow).MensekiType = 2
                Case "無視"
                    gridSoukatu.Item(nRow, 0) = "　　"
                    If HyouKazu = 0 Then If nRow <= sankakuGunCount Then sankakuFile(nRow).MensekiType = 4
                Case "加算"
                    gridSoukatu.Item(nRow, 0) = "控除"
                    If HyouKazu = 0 Then If nRow <= sankakuGunCount Then sankakuFile(nRow).MensekiType = 3
                Case Else
                    gridSoukatu.Item(nRow, 0) = "加算"
                    If HyouKazu = 0 Then If nRow <= sankakuGunCount Then sankakuFile(nRow).MensekiType = 1
            End Select
            CalcSoukatu()
            SetGridGunList()
            clsUndo.MakeUndoData()
        End If
        If Err.Number Then Err.Clear()
    End Sub

#Disable Warning IDE1006 ' 命名スタイル
    ''' <summary>
    ''' Sets AllowEditing with the same row and column rules that gridSoukatu_StartEdit uses to
    ''' cancel edits. Editable cells in columns 1 and 5 get Hiragana input, and every other cell
    ''' turns the IME off.
    ''' </summary>
    Private Sub gridSoukatu_RowColChange(sender As Object, e As EventArgs) Handles gridSoukatu.RowColChange
#Enable Warning IDE1006 ' 命名スタイル
        On Error Resume Next

        SetFontData()
        Dim bProtect As Boolean = True
        If gridSoukatu.Col <= 0 Then bProtect = False
        If gridSoukatu.Row <= 0 Then bProtect = False
        If gridSoukatu.Row > 0 AndAlso gridSoukatu.Row < gridSoukatu.Rows.Count - 1 AndAlso gridSoukatu.Col = 4 Then
            If ThatsNullInt(gridSoukatu.Item(gridSoukatu.Row, 2)) <> 1 Then
                bProtect = False
            End If
        End If
        If gridSoukatu.Row = gridSoukatu.Rows.Count - 1 Then bProtect = False

        gridSoukatu.AllowEditing = bProtect
        If bProtect Then
            If gridSoukatu.Col = 1 OrElse gridSoukatu.Col = 5 Then
                gridSoukatu.ImeMode = ImeMode.Hiragana
            Else
                gridSoukatu.ImeMode = ImeMode.Off
            End If
        Else
            gridSoukatu.ImeMode = ImeMode.Off
        End If
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Walks the rows between the header and the total row. Each column 4 value is parsed, written
    ''' back as RoundAreaText and summed according to its column 0 tag. For example, 加算 10, 控除 3, 無視
    ''' 5 and a blank tag with 2 give 10 - 3 + 2 = 9 in the total row. The unrounded values are
    ''' summed, and only the total is rounded.
    ''' </summary>
    Private Sub CalcSoukatu()
        On Error Resume Next

        Dim decTotal, dec As Decimal
        For i As Integer = 1 To gridSoukatu.Rows.Count - 2
            dec = ThatsNullNum(gridSoukatu.Item(i, 4))
            gridSoukatu.Item(i, 4) = RoundAreaText(dec)
            Select Case ThatsNull(gridSoukatu.Item(i, 0))
                Case "控除"
                    decTotal -= dec
                Case "無視"
                Case "加算"
                    decTotal += dec
                Case Else
                    decTotal += dec
            End Select
        Next
        gridSoukatu.Item(gridSoukatu.Rows.Count - 1, 4) = RoundAreaText(decTotal)
        ' The grid contents are saved and the table is set before the preview is redrawn.
        Call HyouNakamiSave()
        Call SoukatuHyouSet()
        frmPreview.ClearScreen()
        frmPreview.RefreshPreview()
        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds gridSoukatu from HyouSoukatu, copying six fields per row from row 0, and tries to
    ''' keep the current row. For example, if row 8 was selected and the new table has 5 rows, row 4
    ''' is selected.
    ''' </summary>
    Private Sub LoadSoukatu()
        On Error Resume Next
        Dim iRow As Integer = gridSoukatu.Rows.Fixed
        If gridSoukatu.Row > gridSoukatu.Rows.Fixed Then iRow = gridSoukatu.Row
        With gridSoukatu
            ' Every scrollable row is dropped before the count is set to HyouSoukatu.Rows.
            .Rows.Count = .Rows.Fixed
            .Rows.Count = HyouSoukatu.Rows

            For j As Integer = 0 To HyouSoukatu.Rows - 1
                .Item(j, 0) = HyouSoukatu.Item(j).Num
                .Item(j, 1) = HyouSoukatu.Item(j).A
                .Item(j, 2) = HyouSoukatu.Item(j).B
                .Item(j, 3) = HyouSoukatu.Item(j).C
                .Item(j, 4) = HyouSoukatu.Item(j).Total
                .Item(j, 5) = HyouSoukatu.Item(j).Outline
            Next
        End With
        ' Moving to row 0 first means the next assignment is a row change whenever iRow is not 0.
        gridSoukatu.Row = 0
        If iRow > gridSoukatu.Rows.Count - 1 Then iRow = gridSoukatu.Rows.Count - 1
        gridSoukatu.Row = iRow

        ' CalcSoukatu also saves the table and refreshes the preview, so a reload leaves the total
        ' row and the preview up to date.
        Call CalcSoukatu()

        If Err.Number Then Err.Clear()
    End Sub
End Class
