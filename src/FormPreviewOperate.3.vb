' Operation panel that edits the settings of a preview form (frmPreview): section selection,
' titles, scale, direction, frame, area table and group list. Load wires numeric input helpers,
' grid layouts and font lists while mnInitializing holds both flag bits, so handlers fired by that
' setup skip redraw and undo. InitForm copies shared state (statusTitle, statusEtc, HyouPos,
' gePrintStatus and others) into the controls. Edits write back to that shared state, then
' frmPreview.ClearScreen and RefreshPreview redraw it and clsUndo.MakeUndoData records the change.
' Key events are passed on to frmPreview.
Imports C1.Win.C1FlexGrid
Imports C1.Win

Partial Friend Class FormPreviewOperate
    Inherits Form

    '画面ロードイベント
    Private Sub FormPreviewOperate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Every step continues past a failure, so a missing control or failed call does not stop
        ' the rest of the setup; the pending error is cleared at the end.
        On Error Resume Next

        'フォーム要素のリサイズ用クラスに要素をセットする
        gclsResizeObject.Init(Me)
        '画像情報をセット
        gclsResizeObject.InitImageList(imageListOperate)

        panelZumen.AutoSize = True
        panelHyou.AutoSize = True
        panelTitle.AutoSize = True
        panelScale.AutoSize = True
        panelHoui.AutoSize = True
        panelWaku.AutoSize = True
        panelZumenGun.AutoSize = True
        panelSoukatu.AutoSize = True
        panelFont.AutoSize = True
        panelPoint.AutoSize = True
        panelScaleValue.AutoSize = True
        panelKoujyoSort.AutoSize = True
        PanelFontNameAll.AutoSize = True
        PanelBackgroundPic.AutoSize = True
        radioSelecterZumen.Checked = True

        ' Both bits stay set until the end of Load, so list selections made by InitScale, InitHoui
        ' and InitWaku below find mnInitializing nonzero and skip redraw and undo.
        mnInitializing = mnInitializingFlag1 Or mnInitializingFlag2

        '数値入力用テキストボックスクラスを宣言(15個分)
        ReDim clsTextBoxNumeric(14)
        ' Fifteen helpers are created. Indexes 0 to 12 are bound to text boxes here. Indexes 13
        ' and 14 fall to Case Else, so they get an object but no text box, and are bound to combo
        ' boxes after the loop.
        For i As Integer = 0 To 14
            Dim txtTemp As TextBox = Nothing
            Select Case i
                Case 0
                    txtTemp = txtMenseki0
                Case 1
                    txtTemp = txtMenseki1
                Case 2
                    txtTemp = txtMenseki2
                Case 3
                    txtTemp = txtMenseki3
                Case 4
                    txtTemp = txtMenseki4
                Case 5
                    txtTemp = txtMenseki5
                Case 6
                    txtTemp = txtMenseki6
                Case 7
                    txtTemp = txtMenseki7
                Case 8
                    txtTemp = txtWakuWidth
                Case 9
                    txtTemp = txtPointLeft
                Case 10
                    txtTemp = txtPointTop
                Case 11
                    txtTemp = txtPointRight
                Case 12
                    txtTemp = txtPointBottom
                Case Else
                    txtTemp = Nothing
            End Select
            clsTextBoxNumeric(i) = New classHandleTextBoxNumeric

            If txtTemp IsNot Nothing Then
                ' Indexes 0 to 8 (the area table boxes and the frame width) get the (2, 1)
                ' arguments; indexes 9 to 12 (the four point boxes) get (3, 2).
                If 8 >= i Then
                    clsTextBoxNumeric(i).InitTextBox(txtTemp, 2, 1, False) '枠（面積、間隔）
                Else
                    clsTextBoxNumeric(i).InitTextBox(txtTemp, 3, 2, False) '数字
                End If
            End If
        Next
        clsTextBoxNumeric(13).InitComboBox(cboScaleValueInput, 5, 0, False)  '縮尺値
        clsTextBoxNumeric(14).InitComboBox(cboFontSize, 2, 1, False)  'フォントサイズ

        gridTitle.Cols(0).TextAlign = TextAlignEnum.LeftCenter
        With gridGunList
            .Item(0, 0) = "ファイル名"
            .Item(0, 1) = "名称"
            .Item(0, 2) = "面積"
            .Item(0, 3) = "三角形の数"
            .Item(0, 4) = "増減"
            ' Column 0 still receives the file name in SetGridGunList but is never shown.
            .Cols(0).Visible = False
            .Cols(0).TextAlign = TextAlignEnum.LeftCenter
            .Cols(1).TextAlign = TextAlignEnum.LeftCenter
            .Cols(2).TextAlign = TextAlignEnum.RightCenter
            .Cols(3).TextAlign = TextAlignEnum.RightCenter
            .Cols(4).TextAlign = TextAlignEnum.CenterCenter
            .Rows(0).TextAlign = TextAlignEnum.CenterCenter
        End With
        With gridWakuInput
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Count = 3
            .Cols.Fixed = 2
            .Item(0, 1) = "名称"
            .Item(0, 2) = "値"
            .Rows(0).TextAlign = TextAlignEnum.CenterCenter
            .Rows(0).TextAlignFixed = TextAlignEnum.CenterCenter
            .Cols(0).TextAlign = TextAlignEnum.CenterCenter
            .Cols(0).TextAlignFixed = TextAlignEnum.CenterCenter
            .Cols(1).TextAlign = TextAlignEnum.LeftCenter
            .Cols(2).TextAlign = TextAlignEnum.LeftCenter

            ' Column 0 is a fixed column with zero width, so only the fixed name column 1 and the
            ' editable value column 2 are visible.
            .Cols(0).Width = 0
            .Cols(1).Width = 93
        End With

        With gridSoukatu
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Count = 6
            .Cols.Fixed = 0
            .Cols(0).TextAlign = TextAlignEnum.CenterCenter
            .Cols(1).TextAlign = TextAlignEnum.LeftCenter
            .Cols(5).TextAlign = TextAlignEnum.LeftCenter
            .Rows(0).TextAlign = TextAlignEnum.CenterCenter
            .Rows(0).TextAlignFixed = TextAlignEnum.CenterCenter
        End With

        ' The True argument is passed only here; InitForm calls InitScale and InitHoui with False.
        InitScale(True)  '縮尺リストボックス
        InitHoui(True)  '方位リストボックス
        InitWaku(True)  '枠リストボックス

        cboFontName.Items.Clear()
        cboFontNameAll.Items.Clear()
        Dim fontCollection = New System.Drawing.Text.InstalledFontCollection
        Dim fontFamilies = fontCollection.Families
        Dim nFont As Integer = 0

        ' Both font combos get every family from the installed collection, in the same order.
        For Each family In fontFamilies
            cboFontName.Items.Add(family.Name)
            cboFontNameAll.Items.Add(family.Name)
        Next
        SetComboFontNameIndex(cboFontNameAll, gsInitFontName)

        ' The undo counter and preview function button appear only in staff mode.
        lblUndoCount.Visible = gbStaffMode
        cmdFunctionPreview.Visible = gbStaffMode


        mnInitializing = 0
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    'キーダウントラップ
    Private Sub FormPreviewOperate_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        On Error Resume Next

        ' While this panel has focus, keys are handled by the preview form's own key logic.
        frmPreview.ProcFormKeyDown(e)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    'プレビューキーダウントラップ
    Private Sub FormPreviewOperate_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        On Error Resume Next

        frmPreview.ProcPreviewKeyDown(e)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    'ラジオボタン群選択イベント
    Private Sub radioSelecter_CheckedChanged(sender As Object, e As EventArgs) Handles _
            radioSelecterZumen.CheckedChanged, radioSelecterHyou.CheckedChanged, radioSelecterTitle.CheckedChanged, radioSelecterScale.CheckedChanged, radioSelecterHoui.CheckedChanged, radioSelecterWaku.CheckedChanged, radioSelecterGun.CheckedChanged, radioSelecterSoukatu.CheckedChanged
        On Error Resume Next
        Dim radio As RadioButton = TryCast(sender, RadioButton)
        ' CheckedChanged fires on the button being unchecked as well as on the one being checked,
        ' so only the checked sender calls ShowForm, once per switch.
        If radio.Checked Then
            If sender.Equals(radioSelecterZumen) Then
                ShowForm(genumShowMode.eZumen)
            ElseIf sender.Equals(radioSelecterHyou) Then
                ShowForm(genumShowMode.eHyou)
            ElseIf sender.Equals(radioSelecterTitle) Then
                ShowForm(genumShowMode.eTitle)
            ElseIf sender.Equals(radioSelecterScale) Then
                ShowForm(genumShowMode.eScale)
            ElseIf sender.Equals(radioSelecterHoui) Then
                ShowForm(genumShowMode.eHoui)
            ElseIf sender.Equals(radioSelecterWaku) Then
                ShowForm(genumShowMode.eWaku)
            ElseIf sender.Equals(radioSelecterGun) Then
                ShowForm(genumShowMode.eZumenGun)
            ElseIf sender.Equals(radioSelecterSoukatu) Then
                ShowForm(genumShowMode.eSoukatu)
            End If
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    'タイトル追加・削除ボタン処理
    Private Sub cmdTitle_Click(sender As Object, e As EventArgs) Handles cmdTitleAdd.Click, cmdTitleDelete.Click
        On Error Resume Next
        If sender.Equals(cmdTitleAdd) Then
            Dim cloneUpperTitle As ClassObjectStatus
            ' The delete button is enabled before the limit check below.
            If titleCount = 0 Then
                cmdTitleDelete.Enabled = True   '削除ボタン有効に
            End If
            ' At 255 titles a message is shown and the handler exits before any state change, grid
            ' update or redraw.
            If titleCount + 1 > 255 Then
                MsgBox("タイトルは２５５個までです。", vbOKOnly, gsMessageboxTitle)
                Exit Sub
            End If
            titleCount = titleCount + 1
            ' statusTitle is 1-based. After the resize, index titleCount is the new entry.
            RedimObjectStatusClass(statusTitle, titleCount, False)
            ' The first title copies its font from the first drawing entry and starts at 207, 151.
            ' SetLocationInitialObjact is then asked to place the title object.
            If titleCount = 1 Then
                cloneUpperTitle = statusZumen(1)
                statusTitle(1).Sonota = ""
                statusTitle(1).FontBold = cloneUpperTitle.FontBold
                statusTitle(1).FontItalic = cloneUpperTitle.FontItalic
                statusTitle(1).FontName = cloneUpperTitle.FontName
                statusTitle(1).FontSize = cloneUpperTitle.FontSize
                statusTitle(1).FontStrikethrough = cloneUpperTitle.FontStrikethrough
                statusTitle(1).FontUnderline = cloneUpperTitle.FontUnderline
                statusTitle(1).X = 207
                statusTitle(1).Y = 151
                frmPreview.SetLocationInitialObjact(genumShowMode.eTitle)

                cmdTitleDelete.Enabled = True   '削除ボタン有効に
                cloneUpperTitle = Nothing
            Else
                ' Later titles copy the font and X of the previous title and go below it by 1.5
                ' times that title's text height. Example: previous Y 151 and a measured height of
                ' 4 give Y = 151 + 6 = 157.
                cloneUpperTitle = statusTitle(titleCount - 1)
                statusTitle(titleCount).Sonota = ""
                statusTitle(titleCount).FontBold = cloneUpperTitle.FontBold
                statusTitle(titleCount).FontItalic = cloneUpperTitle.FontItalic
                statusTitle(titleCount).FontName = cloneUpperTitle.FontName
                statusTitle(titleCount).FontSize = cloneUpperTitle.FontSize
                statusTitle(titleCount).FontStrikethrough = cloneUpperTitle.FontStrikethrough
                statusTitle(titleCount).FontUnderline = cloneUpperTitle.FontUnderline
                statusTitle(titleCount).X = cloneUpperTitle.X
                ' The font exists only to measure text and is disposed right after.
                Dim fntMeasure As New Font(cloneUpperTitle.FontName, cloneUpperTitle.FontSize)
                statusTitle(titleCount).Y = cloneUpperTitle.Y + CSng(GetTextHeightMM(cloneUpperTitle.Sonota, fntMeasure) * 1.5)
                fntMeasure.Dispose()
                CheckMovePoint(statusTitle(titleCount).X, statusTitle(titleCount).Y)
                cloneUpperTitle = Nothing
            End If
            ' The grid gets a matching empty row, and the last row is selected. Grid row r
            ' corresponds to statusTitle(r + 1).
            gridTitle.AddItem("")
            gridTitle.Row = gridTitle.Rows.Count - 1
            Call SetFontData()

            '状態の記録を取る
            clsUndo.MakeUndoData()
        ElseIf sender.Equals(cmdTitleDelete) Then
            With gridTitle
                ' With an empty grid there is nothing to delete, so no undo record or redraw
                ' follows.
                If .Rows.Count <= 0 Then
                    Call SetFontData()
                    Exit Sub
                End If

                ' For k from the row after the selected one up to titleCount - 1, statusTitle(k +
                ' 1) and statusTitle(k) are paired through Clone before the array shrinks by one.
                ' Example: with four titles and row 1 (title 2) selected, k takes 2 and 3.
                For k As Integer = .Row + 1 To titleCount - 1
                    statusTitle(k + 1).Clone(statusTitle(k))
                Next
                titleCount = titleCount - 1
                RedimObjectStatusClass(statusTitle, titleCount, False)
                ' Removing the selected row keeps the grid row count equal to titleCount.
                .RemoveItem(.Row)
                If titleCount < 1 Then
                    cmdTitleDelete.Enabled = False  '削除ボタン無効に
                End If
                Call SetFontData()

                '状態の記録を取る
                clsUndo.MakeUndoData()
            End With
        End If
        ' Both successful branches end here with a redraw. The early exits above skip it.
        frmPreview.ClearScreen() '長方形の頂点リプレース+文字列書き込み
        frmPreview.RefreshPreview()  '再描画
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    '各エレメント初期化
    Friend Sub InitForm()
        On Error Resume Next
        ' Only flag 1 is added and later removed. A call made while Load still holds flag 2 leaves
        ' mnInitializing nonzero throughout.
        mnInitializing = mnInitializing Or mnInitializingFlag1
        SetComboFontNameIndex(cboFontNameAll, gsInitFontName)
        InitConboZumenName(cboZumenName)
        SetClassConboIndex(cboZumenName, geSankakuBangouPrinter)
        cboZumenHen.SelectedIndex = geHenPrinter

        Call DrawColorBox(3)
        ' The title grid is rebuilt from scratch: row i - 1 shows the text of statusTitle(i).
        gridTitle.Rows.Count = 0
        For i As Integer = 1 To titleCount
            gridTitle.Rows.Count = (gridTitle.Rows.Count + 1)
            gridTitle.Item((i - 1), 0) = statusTitle(i).Sonota
        Next
        If gridTitle.Rows.Count > 0 Then gridTitle.Row = 0
        cmdTitleDelete.Enabled = titleCount > 0

        ' statusEtc index 1 is used for scale, 2 for direction and 3 for the frame.
        txtWakuWidth.Text = statusEtc(3).Sonota

        sliderScaleAngle.Value = statusEtc(1).Angle
        lblScaleAngleValue.Text = statusEtc(1).Angle.ToString & "ﾟ"
        sliderHouiAngle.Value = statusEtc(2).Angle
        lblHouiAngleValue.Text = statusEtc(2).Angle.ToString & "ﾟ"

        InitScale(False)  '縮尺リストボックス
        InitHoui(False)  '方位リストボックス
        InitWaku(gbResetWakuList)  '枠リストボックス

        ' Each width is the gap between consecutive column left edges of HyouPos(1). The last
        ' column runs to TotalWidth, box 6 shows the row height and box 7 the gap from the column
        ' 1 text start to the column 2 edge. Example: Col1Left 10 and Col2Left 40 show "30.0".
        txtMenseki0.Text = ThatsNullNum(HyouPos(1).Col2Left - HyouPos(1).Col1Left).ToString("0.0")
        txtMenseki1.Text = ThatsNullNum(HyouPos(1).Col3Left - HyouPos(1).Col2Left).ToString("0.0")
        txtMenseki2.Text = ThatsNullNum(HyouPos(1).Col4Left - HyouPos(1).Col3Left).ToString("0.0")
        txtMenseki3.Text = ThatsNullNum(HyouPos(1).Col5Left - HyouPos(1).Col4Left).ToString("0.0")
        txtMenseki4.Text = ThatsNullNum(HyouPos(1).Col6Left - HyouPos(1).Col5Left).ToString("0.0")
        txtMenseki5.Text = ThatsNullNum(HyouPos(1).TotalWidth - HyouPos(1).Col6Left).ToString("0.0")
        txtMenseki6.Text = ThatsNullNum(HyouPos(1).RowHeight).ToString("0.0")

        txtMenseki7.Text = ThatsNullNum(HyouPos(1).Col2Left - HyouPos(1).Col1Text).ToString("0.0")

        With cboMensekiRetu
            Dim nMaxHyou As Integer
            .Items.Clear()
            .Items.Add("図面毎に面積表を表示する")

            ' Entry 0 is the per-drawing option, followed by "j tables" entries for j from 1 to
            ' sankakuCount(sankakuGunCount + 1), capped at 9 entries.
            If sankakuCount(sankakuGunCount + 1) > 9 Then
                nMaxHyou = 9
            Else
                nMaxHyou = sankakuCount(sankakuGunCount + 1)
            End If
            For j As Integer = 1 To nMaxHyou
                .Items.Add(j.ToString & "つの面積表にまとめる")
            Next j
            ' The selection is HyouKazu - 1; zero or a negative value selects entry 0.
            If HyouKazu > 0 Then
                .SelectedIndex = HyouKazu - 1
            Else
                .SelectedIndex = 0
            End If

        End With
        Call DrawMensekiGrid()

        lblScaleAngleValue.Text = sliderScaleAngle.Value.ToString & "ﾟ"
        lblHouiAngleValue.Text = sliderHouiAngle.Value.ToString & "ﾟ"

        txtZumenKakko.Text = gsSankakuNameKakko
        ' Bit 0 of HyoujiSettei decides which option is assigned last: clear leaves optGunDisplay0
        ' checked, set leaves optGunDisplay1 checked.
        If (statusZumen(1).HyoujiSettei And 1) = 0 Then
            optGunDisplay1.Checked = True
            optGunDisplay0.Checked = True
        Else
            optGunDisplay0.Checked = True
            optGunDisplay1.Checked = True
        End If
        Call SetGridGunList()

        Call LoadSoukatu()

        ' Each visibility check box mirrors one bit of gePrintStatus.
        chkZumenVisible.Checked = (gePrintStatus And gnPrintStatusZumen) = gnPrintStatusZumen
        chkHyouVisible.Checked = (gePrintStatus And gnPrintStatusHyou) = gnPrintStatusHyou
        chkScaleVisible.Checked = (gePrintStatus And gnPrintStatusScale) = gnPrintStatusScale
        chkTitleVisible.Checked = (gePrintStatus And gnPrintStatusTitle) = gnPrintStatusTitle
        chkHouiVisible.Checked = (gePrintStatus And gnPrintStatusHoui) = gnPrintStatusHoui
        chkWakuVisible.Checked = (gePrintStatus And gnPrintStatusWaku) = gnPrintStatusWaku
        chkZumenMoveText.Checked = (gePrintStatus And gnPrintStatusHen) = gnPrintStatusHen

        cboScaleValueInput.Text = previewInputScale.ToString()

        ' Only flag 1 is cleared. The redraw below runs regardless of the remaining bits.
        mnInitializing = mnInitializing And (Not mnInitializingFlag1)
        frmPreview.ClearScreen() '長方形の頂点リプレース+文字列書き込み
        frmPreview.RefreshPreview()  '再描画
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    'グリッドの初期値をセット(ファイル名,三角形の数,面積,増減[表示])
    Private Sub SetGridGunList()
        On Error Resume Next
        With gridGunList
            '再描画禁止
            .BeginUpdate()

            '選択行保存
            Dim nRow As Integer = .Rows.Fixed
            ' Setting Count to Fixed first drops every old data row, so no stale cells survive
            ' when the rows are recreated.
            If .Row > .Rows.Fixed Then nRow = .Row

            '行数を一旦固定行に
            .Rows.Count = .Rows.Fixed
            '行数設定
            .Rows.Count = sankakuGunCount + 1

            ' With no groups only the header row remains, and the saved row is not restored.
            If sankakuGunCount < 1 Then
                .EndUpdate()
                Exit Sub
            End If

            ' Row i shows group i. Its area comes from CalcSankakuGunMensseki(i + 1) and its
            ' triangle count from the difference of neighbouring sankakuCount entries. Example: 5
            ' and 12 give 7.
            For iCounter As Integer = 1 To sankakuGunCount
                .Item(iCounter, 0) = sankakuFile(iCounter).NowFileName
                .Item(iCounter, 1) = statusZumen(iCounter).Sonota
                .Item(iCounter, 2) = RoundAreaText(CalcSankakuGunMensseki(iCounter + 1))
                .Item(iCounter, 3) = sankakuCount(iCounter + 1) - sankakuCount(iCounter)
                ' Types 1 to 3 get a label and type 4 an empty string. Any other value leaves the
                ' freshly created cell as it is.
                Select Case sankakuFile(iCounter).MensekiType
                    Case 1
                        .Item(iCounter, 4) = "加算"
                    Case 2
                        .Item(iCounter, 4) = "無視"
                    Case 3
                        .Item(iCounter, 4) = "控除"
                    Case 4
                        .Item(iCounter, 4) = ""
                End Select
            Next
            ' The saved row is clamped to the last row. Example: a saved row 5 with three groups
            ' (four rows) becomes row 3.
            .Row = 0

            If nRow > .Rows.Count - 1 Then nRow = .Rows.Count - 1
            .Row = nRow

            '再描画許可
            .EndUpdate()
        End With
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    '縮尺・方位リスト選択
    Public Sub listScaleHoui_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listScale.SelectedIndexChanged, listHoui.SelectedIndexChanged
        On Error Resume Next
        If sender.Equals(listScale) Then
            ' The ItemData of the selected entry is stored as text in Sonota, then read back as an
            ' integer to load that scale item.
            statusEtc(1).Sonota = ThatsNullInt(CType(listScale.Items(listScale.SelectedIndex), ClassComboBoxItem).ItemData).ToString
            LoadScaleItem(ThatsNullInt(statusEtc(1).Sonota))
        Else
            ' Same as the scale branch, for the direction list, using statusEtc(2).
            statusEtc(2).Sonota = ThatsNullInt(CType(listHoui.Items(listHoui.SelectedIndex), ClassComboBoxItem).ItemData).ToString
            LoadHouiItem(ThatsNullInt(statusEtc(2).Sonota))
        End If
        ' During initialization the selection only updates the state; redraw and the undo record
        ' are skipped.
        If mnInitializing = 0 Then
            frmPreview.ClearScreen() '長方形の頂点リプレース+文字列書き込み
            frmPreview.RefreshPreview()  '再描画
            clsUndo.MakeUndoData()
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Sub
End Class
