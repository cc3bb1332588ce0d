' Runs the operation panel beside the drawing screen. It checks three typed lengths and draws a
' starting triangle onto frmMake's picture, keeps the panels, labels and grids sized to the form,
' and fills and edits the drawing-list grid. It also binds the font, numbering-format and
' auto-zoom controls to shared state. Almost every procedure runs under On Error Resume Next and
' clears Err at the end, so a failing step is skipped rather than stopping the handler. The
' mbInitializing flag is set while code fills grids or controls, so their change events return
' early instead of writing half-loaded values back. The selection-change, delete and setting
' handlers end by calling frmMake.RefreshForm and clsUndo.MakeUndoData.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports System.Math
Imports System.Drawing.Drawing2D

Partial Friend Class FormMakeOperate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the three text boxes, then takes one of two paths. If the lengths fail the triangle
    ''' inequality, it draws only the Teihen segment. Otherwise it solves the apex with
    ''' SankakuKeisan and draws the red and blue side pairs, one above the x axis and one mirrored
    ''' below it.
    ''' </summary>
    Private Sub DrawFirstSankaku()
        ' Any failure in conversion, calculation or drawing falls through to the next statement;
        ' the Err check at the end only clears it.
        On Error Resume Next
        Dim aka As Decimal
        Dim ao As Decimal

        '入力チェック
        Dim eitem As Integer = 0
        ' Cleared first so an earlier message disappears once all three boxes pass.
        lblInputStartValueNG.Text = ""
        For Each eitem In New Integer() {1, 2, 3} '定辺, 赤, 青
            Dim Control As TextBox
            Select Case eitem
                Case 1
                    Control = txtInputStartValueTeihen
                Case 2
                    Control = txtInputStartValueAka
                Case Else
                    Control = txtInputStartValueAo
            End Select
            Dim labelText As String = ""
            Select Case eitem
                Case 1
                    labelText = lblInputStartValueTitleTeihen.Text
                Case 2
                    labelText = lblInputStartValueTitleAka.Text
                Case 3
                    labelText = lblInputStartValueTitleAo.Text
            End Select
            ' Only results above 1 are rejected. The message is picked from the flag bits in
            ' order: bit 1, then bits 4 or 8, then bit 32, else a generic prompt. For example, a
            ' result of 33 takes the first branch.
            Dim nExpect As Integer = CheckInputValue(1000D, 0.0001D, 4, 4, 3, ThatsNull(Control.Text))
            If nExpect > 1 Then
                If (nExpect And 1) = 1 Then
                    lblInputStartValueNG.Text = labelText + "に数値を入力してください。"
                ElseIf (nExpect And 12) > 0 Then
                    lblInputStartValueNG.Text = labelText + "に 0.0001～1000までの数値を入力してください。"
                ElseIf (nExpect And 32) = 32 Then
                    lblInputStartValueNG.Text = labelText + "に小数点以下は4桁まで入力できます。"
                Else
                    lblInputStartValueNG.Text = labelText + "に数値を入力してください。"
                End If
                ' The first failing box stops the whole routine, so later boxes are not checked
                ' and nothing is drawn.
                Exit Sub
            End If
        Next

        '測地後であれば、定辺も赤も青もある想定で描画する
        Dim Teihen As Decimal
        Dim Aka_new As Decimal
        Dim Ao_new As Decimal
        Teihen = ThatsNullNum(txtInputStartValueTeihen.Text)
        aka = ThatsNullNum(txtInputStartValueAka.Text)
        ao = ThatsNullNum(txtInputStartValueAo.Text)

        Aka_new = 0
        Ao_new = 0
        ' A zero Teihen leaves Hen, the extents and the picture untouched.
        If Teihen = 0 Then Exit Sub

        ' Hen(1) ends at (Teihen, 0). The extents start as that segment, and currentHen is set to
        ' 1 before CheckMaxPoint and the redraw read them.
        Hen(1).x2 = Teihen
        Hen(1).y2 = 0
        pointXMin = 0
        pointXMax = Teihen
        pointYMin = 0
        pointYMax = 0
        currentHen = 1
        ' Triangle inequality. With Teihen 5, aka 3 and ao 4, the sums give 7 > 5 and 1 < 5, so it
        ' passes. With aka 1 and ao 3, the sum is 4, which is not above 5, so only the base is
        ' drawn.
        If (aka + ao) > Teihen And Abs(aka - ao) < Teihen Then
            'OK
        Else
            ' Only a visible form redraws. If aka or ao is still zero, no message is shown, but
            ' the lone base is still drawn with a blue marker at its start and a red marker at its
            ' end.
            If Me.Visible = True Then
                If Not (aka = 0 Or ao = 0) Then
                    lblInputStartValueNG.Text = "三角が作成できません。入力値を確認してください。"
                End If
                Call frmMake.ClearScreen()
                CheckMaxPoint(0)
                Call frmMake.ResizeForm()

                '画面を再描画する
                Using g2 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(frmMake.picMain.Image)
                    Using pen As System.Drawing.Pen = New Pen(Drawing.Color.Black, gwLineWidth)
                        ' Model-to-screen mapping used for every point: x / viewScale -
                        ' viewPointCenterX, and viewPointCenterY - y / viewScale. Subtracting y
                        ' flips the axis so positive model y is drawn upward.
                        DrawLine(g2, pen, CSng(Hen(1).x1) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y1) / viewScale, CSng(Hen(1).x2) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y2) / viewScale)
                    End Using
                    Using brush As System.Drawing.Brush = New SolidBrush(Drawing.Color.Blue)
                        DrawCircle(g2, brush, CSng(Hen(1).x1) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y1) / viewScale, 10)
                    End Using
                    Using brush As System.Drawing.Brush = New SolidBrush(Drawing.Color.Red)
                        DrawCircle(g2, brush, CSng(Hen(1).x2) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y2) / viewScale, 10)
                    End Using
                End Using
                ' The drawing went into the PictureBox's Image bitmap, so Invalidate is needed for
                ' the control to repaint it.
                frmMake.picMain.Invalidate()
            End If
            Exit Sub
        End If

        ' inputValue is reset and loaded with the two lengths, with Akak and Aok zeroed, and
        ' Hen(1).Pm is set to 2. All of this happens before SankakuKeisan is called for side 1.
        inputValue.Clear()
        inputValue.Aka = ThatsNullNum(txtInputStartValueAka.Text)
        inputValue.Akak = 0
        inputValue.Ao = ThatsNullNum(txtInputStartValueAo.Text)
        inputValue.Aok = 0
        Hen(1).Pm = 2

        ' Note the argument order: Ao before Aka. On success, Aka_new and Ao_new (zeroed above)
        ' are used as the apex x and y.
        If Not SankakuKeisan(1, inputValue.Ao, inputValue.Aka, Aka_new, Ao_new) Then
            lblInputStartValueNG.Text = "三角が作成できません。入力値を確認してください。"
            Exit Sub
        End If

        'ミニマップデータ用ハシゴを伸ばす
        If UBound(Sankaku) < currentHen Then
            ' Grows Sankaku so index currentHen exists before anything reads it.
            SankakuRedim(currentHen)
        End If

        Call frmMake.ClearScreen()

        ' Hen(2) starts at the apex. Its y2 is the apex mirrored below the axis, and henCount(2)
        ' becomes 3. These values are set before CheckMaxPoint and ResizeForm recompute the view.
        Hen(2).x1 = Aka_new
        Hen(2).y1 = Ao_new
        Hen(2).y2 = -Ao_new
        henCount(2) = 3
        CheckMaxPoint(0)
        Call frmMake.ResizeForm()

        Dim X2 As Double
        Dim Y2 As Double
        ' Rotation by a zero angle: Cos(0) = 1 and Sin(0) = 0, so X2 and Y2 equal Hen(2).x1 and
        ' y1. For example, the apex (1.8, 2.4) stays (1.8, 2.4).
        X2 = CDbl(Hen(2).x1) * Cos(0.0#) + CDbl(Hen(2).y1) * Sin(0.0#)
        Y2 = CDbl(Hen(2).y1) * Cos(0.0#) - CDbl(Hen(2).x1) * Sin(0.0#)

        '画面を再描画する
        Using g2 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(frmMake.picMain.Image)
            Using pen As System.Drawing.Pen = New Pen(Drawing.Color.Black, gwLineWidth)
                DrawLine(g2, pen, CSng(Hen(1).x1) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y1) / viewScale, CSng(Hen(1).x2) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y2) / viewScale)
                pen.Dispose()
            End Using

            Using pen As System.Drawing.Pen = New Pen(Drawing.Color.Red, gwLineWidth)
                ' Red pair: base start to apex, then apex to base end, with the apex plotted above
                ' the axis.
                DrawLine(g2, pen, CSng(Hen(1).x1) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y1) / viewScale, X2 / viewScale - viewPointCenterX, viewPointCenterY - Y2 / viewScale)
                DrawLine(g2, pen, X2 / viewScale - viewPointCenterX, viewPointCenterY - Y2 / viewScale, CSng(Hen(1).x2) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y2) / viewScale)
                pen.Dispose()
            End Using
            Using pen As System.Drawing.Pen = New Pen(Drawing.Color.Blue, gwLineWidth)
                ' Blue pair uses + Y2, which mirrors the apex below the axis. With viewScale 0.01,
                ' viewPointCenterY 300 and Y2 2.4, the red apex lands at screen y 60 and the blue
                ' one at 540.
                DrawLine(g2, pen, CSng(Hen(1).x1) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y1) / viewScale, X2 / viewScale - viewPointCenterX, viewPointCenterY + Y2 / viewScale)
                DrawLine(g2, pen, X2 / viewScale - viewPointCenterX, viewPointCenterY + Y2 / viewScale, CSng(Hen(1).x2) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(1).y2) / viewScale)
                pen.Dispose()
            End Using
            g2.Dispose()
        End Using

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Widths are set twice. They first follow the form, then, after the panels and grids are laid
    ''' out, the split container width minus the label's left edge and margins. For example, 300 - 6
    ''' - 6 gives 288.
    ''' </summary>
    Private Sub FormOperate_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        On Error Resume Next
        lblEdit.Width = Me.Width

        lblFunction.Width = Me.Width

        ' Runs before ResizeGrid, because ResizeGrid sizes the grids from their parent panels'
        ' DisplayRectangle, which this call sets.
        SetPanelGridSize()

        ResizeGrid()

        Dim nWidth As Integer = splitContainerMake.Width - lblEdit.Left - lblEdit.Margin.Horizontal
        lblEdit.Width = nWidth
        lblFunction.Width = nWidth
        lblGunList.Width = nWidth
        lblMenseki.Width = nWidth
        lblGridSelecter.Width = nWidth
        lblFont.Width = nWidth
        lblZumen.Width = nWidth
        lblZoom.Width = nWidth

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cmdFunctionSetting_Click(sender As System.Object, e As System.EventArgs) Handles cmdFunctionSetting.Click
        '便利機能設定
        On Error Resume Next
        ' Only OK rebuilds the lists, renames triangles, refreshes the drawing and rescales
        ' objects by gnObjectSizePer. The Using block disposes the dialog either way.
        Using form As FormDialogSetting = New FormDialogSetting()
            If form.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Call SetGridGunList(False)
                Call SetGridMenseki()
                Call TriangleNameTuke()
                Call TriangleNameItiAll()
                Call frmMake.RefreshForm()
                Call frmMakeOperate.gclsResizeObject.Resize(gnObjectSizePer)
            End If
        End Using
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Fills one row per drawing. Row r shows drawing r's file name, its Sonota text, the area from
    ''' CalcSankakuGunMensseki(r + 1), the entry count and the area-type label. The selected row is
    ''' gnEditSankakuGunIndex - 1, the same offset the selection handler applies in reverse.
    ''' </summary>
    Friend Sub SetGridGunList(bInitRow As Boolean)
        On Error Resume Next
        Dim tempGrid As C1FlexGrid = gridGunList
        ' Suppresses gridGunList_AfterRowColChange while Rows.Count and Row are changed below, so
        ' filling the grid does not switch the edited drawing.
        mbInitializing = True
        Dim nCurrentGun As Integer = gnEditSankakuGunIndex - 1
        ' One extra row ahead of the data, because row 0 is not filled. With no drawings only that
        ' row remains and nothing else is written.
        tempGrid.Rows.Count = sankakuGunCount + 1
        If sankakuGunCount >= 1 Then
            Dim dataIndex As Integer
            For dataIndex = 1 To sankakuGunCount
                tempGrid.Item(dataIndex, 0) = sankakuFile(dataIndex).NowFileName
                tempGrid.Item(dataIndex, 1) = statusZumen(dataIndex).Sonota
                tempGrid.Item(dataIndex, 2) = RoundAreaText(CalcSankakuGunMensseki(dataIndex + 1))
                ' Count per drawing from consecutive sankakuCount entries. For example,
                ' sankakuCount(2) = 10 and sankakuCount(3) = 14 show 4 in row 2.
                tempGrid.Item(dataIndex, 3) = sankakuCount(dataIndex + 1) - sankakuCount(dataIndex)
                ' Types 1 to 4 map to labels. Any other value leaves the cell as it was.
                Select Case sankakuFile(dataIndex).MensekiType
                    Case 1
                        tempGrid.Item(dataIndex, 4) = "加算"
                    Case 2
                        tempGrid.Item(dataIndex, 4) = "無視"
                    Case 3
                        tempGrid.Item(dataIndex, 4) = "控除"
                    Case 4
                        tempGrid.Item(dataIndex, 4) = ""
                End Select
            Next dataIndex
            ' gnEditSankakuGunIndex 3 selects row 2. An index of 1 gives 0, which is skipped, and
            ' the row then falls back to 1 if the current row is below 1.
            If nCurrentGun > 0 And nCurrentGun < tempGrid.Rows.Count Then
                tempGrid.Row = nCurrentGun
            End If
            If tempGrid.Row < 1 Then
                tempGrid.Row = 1
            End If
            SetGunListObjectData()
        End If
        mbInitializing = False

        tempGrid = Nothing
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    '図面一覧から付随するオブジェクトの一覧をセットする（この画面には付随する一覧がないので何もしない）
    Private Sub SetGunListObjectData()
    End Sub

    ''' <summary>
    ''' Writes the cell back only if it differs from the text captured in gridGunList_StartEdit.
    ''' Editing is enabled only in column 1, so this updates statusZumen(row).Sonota.
    ''' </summary>
    Private Sub gridGunList_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridGunList.AfterEdit
        On Error Resume Next
        If Not msBeofreText = ThatsNull(gridGunList.Item(gridGunList.Row, gridGunList.Col)) Then
            statusZumen(gridGunList.Row).Sonota = ThatsNull(gridGunList.Item(gridGunList.Row, gridGunList.Col))
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub gridGunList_AfterRowColChange(sender As System.Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles gridGunList.AfterRowColChange
        '筆リスト行選択変更後
        On Error Resume Next
        ' Ignores row changes caused by SetGridGunList or ShowGrid filling the grid.
        If mbInitializing = True Then Exit Sub

        ' Column 1 alone is editable and uses Hiragana input; all other columns are read-only with
        ' the IME off.
        If gridGunList.Col = 1 Then
            gridGunList.AllowEditing = True
            gridGunList.ImeMode = ImeMode.Hiragana
        Else
            gridGunList.AllowEditing = False
            gridGunList.ImeMode = ImeMode.Off
        End If

        ' Header rows, rows past the end and reselecting the same drawing do nothing.
        If (e.NewRange.r1 < gridGunList.Rows.Fixed) Then Exit Sub
        If e.NewRange.r1 >= gridGunList.Rows.Count Then Exit Sub
        If gnEditSankakuGunIndex = e.NewRange.r1 + 1 Then Exit Sub
        ' Row r becomes drawing index r + 1. currentHen comes from that drawing's henCount, and
        ' viewScale is zeroed before RefreshForm redraws it.
        gnEditSankakuGunIndex = e.NewRange.r1 + 1
        currentHen = henCount(gnEditSankakuGunIndex)
        CheckMaxPoint(0)
        viewScale = 0
        SetGunListObjectData() '筆リストから風・ブロック・基準点・地番、範囲オブジェクトリストをセット
        Call frmMake.RefreshForm()
        ' Records an undo snapshot after switching drawings.
        Call clsUndo.MakeUndoData()
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub gridGunList_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles gridGunList.KeyDown
        On Error Resume Next
        HandleGridClipBoard(TryCast(sender, C1FlexGrid), e, False)
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub gridGunList_StartEdit(sender As System.Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridGunList.StartEdit
        On Error Resume Next
        ' Saved for gridGunList_AfterEdit, which compares against it to skip unchanged edits.
        msBeofreText = ThatsNull(gridGunList.Item(gridGunList.Row, gridGunList.Col))

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cmdSankakuAddFile_Click(sender As System.Object, e As System.EventArgs) Handles cmdSankakuAddFile.Click
        On Error Resume Next
        Call frmMake.FileLoadAddSankaku()
        ' Rebuilds the list so the newly loaded drawing gets its own row.
        Call SetGridGunList(False)
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cmdSankakuDelete_Click(sender As System.Object, e As System.EventArgs) Handles cmdSankakuDelete.Click
        On Error Resume Next
        ' A real data row must be selected, and at least one drawing must remain after deleting.
        If gridGunList.Row <= 0 OrElse gridGunList.Row >= gridGunList.Rows.Count Then
            MsgBox("先に削除したい図面を選択してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        End If
        Dim nSankakuDelete As Integer
        If sankakuGunCount <= 1 Then
            MsgBox("図面は最低一つは必要なので削除できません。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        Else
            '１つは必要なので削除した後に１つ以上残っている
            If MsgBox("選択している図面を削除してよろしいですか？", MsgBoxStyle.OkCancel, gsMessageboxTitle) = MsgBoxResult.Cancel Then Exit Sub
        End If
        '選択した筆を削除する
        For nSankakuDelete = sankakuCount(gnEditSankakuGunIndex) To sankakuCount(gnEditSankakuGunIndex - 1) + 1 Step -1
            ' The counter is not passed in; it only sets how many times SankakuSakujo(False) runs.
            ' For example, sankakuCount values 10 and 14 for the previous and selected drawing
            ' give four calls.
            Call SankakuSakujo(False)
        Next nSankakuDelete
        Call SetGridGunList(False)
        If gridGunList.Rows.Count > 0 Then
            ' After the grid is rebuilt, the edited drawing is taken from the grid row with the
            ' same +1 offset, then the view is reset and redrawn.
            gnEditSankakuGunIndex = gridGunList.Row + 1
            currentHen = henCount(gnEditSankakuGunIndex)
            CheckMaxPoint(0)
            viewScale = 0
            Call frmMake.RefreshForm()
            Call clsUndo.MakeUndoData()
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Both grids span their parent's width less twice their Left offset, with a 295-pixel minimum.
    ''' Columns share that width less a vertical scroll bar. With parent width 400, Left 5 and a
    ''' 17-pixel bar, nGridWidth is 373: column 1 gets 186 (186.5 rounds to even) and columns 2 and
    ''' 3 get 75.
    ''' </summary>
    Private Sub ResizeGrid()
        On Error Resume Next
        If Me.Width <= 0 Then Exit Sub
        Dim nWidth As Integer
        Dim nGridWidth As Integer
        With gridGunList
            nWidth = .Parent.DisplayRectangle.Width
            If nWidth < 295 Then nWidth = 295
            .Width = nWidth - .Left * 2 ' 図面枠に合わせる
            nGridWidth = nWidth - .Left * 2 - SystemInformation.VerticalScrollBarWidth
            ' Column 0 is hidden. Columns 1 to 3 take 90% of the width, and column 4 is a fixed 10
            ' pixels.
            .Cols(0).Width = 0
            .Cols(1).Width = nGridWidth * (0.5)
            .Cols(2).Width = nGridWidth * (0.2)
            .Cols(3).Width = nGridWidth * (0.2)
            .Cols(4).Width = 10
        End With

        With gridMenseki
            nWidth = .Parent.DisplayRectangle.Width
            If nWidth < 295 Then nWidth = 295
            .Width = nWidth - .Left * 2 ' 図面枠に合わせる
            nGridWidth = nWidth - .Left * 2 - SystemInformation.VerticalScrollBarWidth
            ' gridMenseki splits 9/12 of the width over columns 0 to 4 in the ratio 1:2:2:2:2.
            ' With 373, column 0 gets 31 and the rest 62 each.
            .Cols.Item(0).Width = nGridWidth / 12
            .Cols.Item(1).Width = nGridWidth / 12 * 2
            .Cols.Item(2).Width = nGridWidth / 12 * 2
            .Cols.Item(3).Width = nGridWidth / 12 * 2
            .Cols.Item(4).Width = nGridWidth / 12 * 2
            .Cols.Item(5).Width = 10
        End With
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cmdSankakuAddNew_Click(sender As System.Object, e As System.EventArgs) Handles cmdSankakuAddNew.Click
        On Error Resume Next
        ' Stores henCount(2) and passes each of Hen(0) to Hen(3) with its matching henBackup slot
        ' to Clone, before the form switches to the add-start input mode.
        henCountBackup = henCount(2)
        For nHenIndex As Integer = 0 To 3
            Hen(nHenIndex).Clone(henBackup(nHenIndex))
        Next nHenIndex
        ShowForm(genumShowMode.eInputAddStart)
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub radioSelecter_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles radioSelecterMenseki.CheckedChanged, radioSelecterGunList.CheckedChanged, radioSelecterSetting.CheckedChanged
        On Error Resume Next
        'ラジオの選択によってグリッド表示を変更する
        If mbInitializing = True Then Exit Sub
        ' The three radios share this handler. Only the one becoming checked acts, so each switch
        ' calls ShowGrid once rather than once per radio.
        Dim nowlopradio As RadioButton = TryCast(sender, RadioButton)
        If nowlopradio.Checked = True Then
            If sender.Equals(radioSelecterMenseki) Then
                ShowGrid(genumShowGridMode.eMenseki)
            ElseIf sender.Equals(radioSelecterGunList) Then
                ShowGrid(genumShowGridMode.eGunList)
            ElseIf sender.Equals(radioSelecterSetting) Then
                ShowGrid(genumShowGridMode.eSetting)
            End If
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' eNone is shown as the area table. Each branch refreshes its data before showing its panel
    ''' and records the mode in geShowGridMode.
    ''' </summary>
    Private Sub ShowGrid(eShowMode As genumShowGridMode)
        On Error Resume Next
        Select Case eShowMode
            Case genumShowGridMode.eMenseki, genumShowGridMode.eNone
                SetGridMenseki()

                panelGunList.Visible = False
                panelSetting.Visible = False
                panelMenseki.Visible = True
                If radioSelecterMenseki.Checked = False Then
                    ' Setting the radio here would re-enter radioSelecter_CheckedChanged and
                    ' ShowGrid. The flag makes that call return at once.
                    mbInitializing = True
                    radioSelecterMenseki.Checked = True
                    mbInitializing = False
                End If
                geShowGridMode = genumShowGridMode.eMenseki
            Case genumShowGridMode.eGunList
                SetGridGunList(False)

                panelMenseki.Visible = False
                panelSetting.Visible = False
                panelGunList.Visible = True
                If radioSelecterGunList.Checked = False Then
                    mbInitializing = True
                    radioSelecterGunList.Checked = True
                    mbInitializing = False
                End If
                geShowGridMode = genumShowGridMode.eGunList
            Case genumShowGridMode.eSetting
                SetSettingData()
                panelMenseki.Visible = False
                panelGunList.Visible = False
                panelSetting.Visible = True
                geShowGridMode = genumShowGridMode.eSetting
        End Select
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub SetSettingData()
        '表示設定の各コントロールに現在の値をセットする（セット中はイベントで反映しない）
        On Error Resume Next
        ' Keeps cboFont_Changed and cboZumen_Changed from storing half-loaded values and from
        ' refreshing the drawing once per control.
        mbInitializing = True
        SetComboFontNameIndex(cboFontName, statusInput.FontName)
        cboFontSize.Text = ThatsNull(statusInput.FontSize)
        chkFontBold.Checked = statusInput.FontBold
        chkFontItalic.Checked = statusInput.FontItalic
        chkFontUnderLine.Checked = statusInput.FontUnderline
        chkFontStrikeOut.Checked = statusInput.FontStrikethrough
        SetClassConboIndex(cboZumenName, geSankakuBangouScreen)
        cboZumenHen.SelectedIndex = geHenScreen
        txtZumenKakko.Text = gsSankakuNameKakkoScreen
        chkAutoZoom.Checked = gbInoutTriangleAutoZoom
        mbInitializing = False
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cboFont_Changed(sender As System.Object, e As System.EventArgs) Handles cboFontName.SelectedIndexChanged, cboFontSize.TextChanged, _
            chkFontBold.CheckedChanged, chkFontItalic.CheckedChanged, chkFontStrikeOut.CheckedChanged, chkFontUnderLine.CheckedChanged
        'フォント入力内容反映（フォント名・大きさ・太字・斜体・下線・取消し線）
        On Error Resume Next
        If mbInitializing = True Then Exit Sub
        ' With no font name selected nothing is stored. Font sizes below 3, for example 2, are
        ' stored as 3.
        If cboFontName.SelectedIndex = -1 Then Exit Sub
        statusInput.FontName = ThatsNull(cboFontName.Items(cboFontName.SelectedIndex))
        statusInput.FontSize = ThatsNullNumSingle(cboFontSize.Text)
        If statusInput.FontSize < 3 Then statusInput.FontSize = 3
        statusInput.FontBold = chkFontBold.Checked
        statusInput.FontItalic = chkFontItalic.Checked
        statusInput.FontUnderline = chkFontUnderLine.Checked
        statusInput.FontStrikethrough = chkFontStrikeOut.Checked
        RefreshSettingData()
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cboFontSize_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles cboFontSize.Validating
        On Error Resume Next
        ' When the box is left, its text is also corrected to "3", matching the lower limit stored
        ' in cboFont_Changed.
        If mbInitializing = False AndAlso ThatsNullNum(cboFontSize.Text) < 3 Then cboFontSize.Text = "3"
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cboZumen_Changed(sender As System.Object, e As System.EventArgs) Handles cboZumenName.SelectedIndexChanged, cboZumenHen.SelectedIndexChanged, txtZumenKakko.TextChanged
        '図面の書式（三角番号の表示・辺の表示・三角番号の括弧）
        On Error Resume Next
        If mbInitializing = True Then Exit Sub
        ' Each value is taken only when its list has a selection.
        If cboZumenName.SelectedIndex > -1 Then geSankakuBangouScreen = GetClassConboItemData(cboZumenName)
        If cboZumenHen.SelectedIndex > -1 Then geHenScreen = cboZumenHen.SelectedIndex
        '括弧は２文字まで
        gsSankakuNameKakkoScreen = ThatsNull(txtZumenKakko.Text)
        ' The bracket text keeps its first two characters, so "<<>>" becomes "<<".
        If gsSankakuNameKakkoScreen.Length > 2 Then gsSankakuNameKakkoScreen = gsSankakuNameKakkoScreen.Substring(0, 2)
        RefreshSettingData()
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Has no error trap of its own, so errors return to its callers, which resume past them.
    ''' Renaming runs before the area table and drawing are rebuilt, and the undo snapshot is taken
    ''' last.
    ''' </summary>
    Private Sub RefreshSettingData()
        '三角番号・辺の名前を付け直して面積表と図面を再描画する
        TriangleNameTuke()
        SetGridMenseki()
        frmMake.RefreshForm()
        clsUndo.MakeUndoData()
    End Sub

    Private Sub cmdSaveSetting_Click(sender As System.Object, e As System.EventArgs) Handles cmdSaveSettingFont.Click, cmdSaveSettingZumen.Click
        On Error Resume Next
        '設定ファイルに書き込み
        If sender.Equals(cmdSaveSettingFont) Then
            ' The font button writes the font keys and the other button writes the drawing-format
            ' keys, all under the "Zumen" section. Booleans are stored as "1" or "0" and enum
            ' settings as integers.
            PutXmlSetting(gsSettingPath, "Zumen", "FontName", statusInput.FontName)
            PutXmlSetting(gsSettingPath, "Zumen", "FontSize", statusInput.FontSize.ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "FontBold", If(statusInput.FontBold, 1, 0).ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "FontItalic", If(statusInput.FontItalic, 1, 0).ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "FontStrikethrough", If(statusInput.FontStrikethrough, 1, 0).ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "FontUnderline", If(statusInput.FontUnderline, 1, 0).ToString)
        Else
            PutXmlSetting(gsSettingPath, "Zumen", "ZumenName", CInt(geSankakuBangouScreen).ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "ZumenHen", CInt(geHenScreen).ToString)
            PutXmlSetting(gsSettingPath, "Zumen", "ZumenKakko", gsSankakuNameKakkoScreen)
        End If

        MsgBox("図面入力画面の表示の初期値として設定を保存しました。" & vbCrLf & vbCrLf & "以後、この設定で起動します。", MsgBoxStyle.OkOnly, gsMessageboxTitle)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub cmdZoom_Click(sender As System.Object, e As System.EventArgs) Handles cmdZoomIn.Click, cmdZoomOut.Click
        On Error Resume Next
        If sender.Equals(cmdZoomIn) Then
            frmMake.ZoomIn()
        Else
            frmMake.ZoomOut()
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub chkAutoZoom_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkAutoZoom.CheckedChanged
        '三角入力後に全体表示するか
        On Error Resume Next
        ' Only stores the flag; it does not trigger a redraw.
        gbInoutTriangleAutoZoom = chkAutoZoom.Checked
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Does anything only while panelGrid is visible. The three grid panels get identical bounds
    ''' below the selector strip, and the active one is chosen by visibility in ShowGrid.
    ''' </summary>
    Private Sub SetPanelGridSize()
        On Error Resume Next
        If panelGrid.Visible = True Then
            Dim nHeight As Integer = splitContainerMake.Panel1.Height - panelGrid.Top - panelGrid.Margin.Vertical
            ' Fills the rest of Panel1 with a 200-pixel minimum. For example, 600 - 150 - 6 = 444
            ' is used as is, while a result of 180 becomes 200.
            If nHeight > 200 Then
                panelGrid.Height = nHeight
            Else
                panelGrid.Height = 200
            End If

            lblGridSelecter.Width = panelGrid.Width - lblGridSelecter.Left - lblGridSelecter.Margin.Horizontal
            panelMenseki.AutoSize = False
            panelMenseki.SetBounds(0, 0, panelGrid.Width - 2, panelGrid.Height - panelGridSelecter.Height, BoundsSpecified.Size)
            lblMenseki.Width = panelMenseki.Width
            gridMenseki.SetBounds(0, 0, panelMenseki.ClientSize.Width - gridGunList.Left * 2 - gridGunList.Margin.Horizontal, panelMenseki.ClientSize.Height - gridMenseki.Top - gridMenseki.Margin.Vertical * 2, BoundsSpecified.Size)
            panelGunList.AutoSize = False
            panelGunList.SetBounds(0, 0, panelGrid.Width - 2, panelGrid.Height - panelGridSelecter.Height, BoundsSpecified.Size)
            lblGunList.Width = panelMenseki.Width
            ' Leaves room under gridGunList for the add button and its margins.
            gridGunList.SetBounds(0, 0, panelGunList.ClientSize.Width - gridGunList.Left * 2 - gridGunList.Margin.Horizontal, panelGunList.ClientSize.Height - gridGunList.Top - gridGunList.Margin.Vertical - cmdSankakuAddNew.Height - cmdSankakuAddNew.Margin.Vertical * 2, BoundsSpecified.Size)
            ' If the delete button still sticks out of the panel, the grid shrinks by the
            ' overflow. A bottom edge at 520 in a 500-high panel removes 20 pixels.
            If cmdSankakuDelete.Top + cmdSankakuDelete.Height > panelGunList.Height Then
                gridGunList.Height = gridGunList.Height - (cmdSankakuDelete.Top + cmdSankakuDelete.Height - panelGunList.Height)
            End If
            panelSetting.AutoSize = False
            panelSetting.SetBounds(0, 0, panelGrid.Width - 2, panelGrid.Height - panelGridSelecter.Height, BoundsSpecified.Size)
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' True while either grid has an active cell editor.
    ''' </summary>
    Friend Function IsGridEditing() As Boolean
        On Error Resume Next
        If gridGunList.Editor IsNot Nothing Then Return True
        If gridMenseki.Editor IsNot Nothing Then Return True
        Return False
        If Err.Number <> 0 Then Err.Clear()
    End Function

End Class
