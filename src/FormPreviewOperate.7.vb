' Handles the preview operation panel: it keeps values typed into its controls within limits,
' edits the summary grid, and rebuilds the frame, direction-mark and scale lists from entries
' W1–W99, H1–H99 and S1–S99 in HeronZukei.xml. Each handler writes changes into shared status
' objects (statusEtc, statusHyou, statusTitle, statusZumen) or layout XML objects, then clears and
' refreshes the preview and records an undo snapshot. While mnInitializing is nonzero, handlers
' skip validation, redraws and undo snapshots, so code can fill controls without creating undo
' entries. Every routine uses On Error Resume Next and clears Err on exit.
Option Explicit On

Partial Friend Class FormPreviewOperate
    Inherits System.Windows.Forms.Form

    Private Sub cboScaleValueInput_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboScaleValueInput.Validating
        ' Under Resume Next, a statement that fails is skipped and the handler goes on, so focus
        ' changes never raise an error.
        On Error Resume Next

        If mnInitializing = 0 Then
            '数字の範囲を調整
            If ThatsNullNum(cboScaleValueInput.Text) < 10 Then
                cboScaleValueInput.Text = "10"
            Else
                If ThatsNullNum(cboScaleValueInput.Text) > 10000 Then
                    cboScaleValueInput.Text = "10000"
                End If
            End If

            'Undo対応
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()
    End Sub

    '-----------------------------
    '[追加]ボタンマウスダウンイベント
    '-----------------------------
    Private Sub cmdSoukatuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSoukatuAdd.Click
        ' Adds a user-defined deduction row to the summary grid, then recalculates totals,
        ' reapplies fonts and records an undo step.
        On Error Resume Next

        Using objForm As New FormDialogKoujyo
            Dim s控除名称 As String = ""
            Dim s控除文字 As String = ""
            Dim s文字前 As String = ""
            Dim s文字後 As String = ""
            Dim s面積計算表示 As String = ""
            Dim s単位 As String = ""

            'フォームを表示する
            objForm.ShowForm(s控除名称, s控除文字, s文字前, s文字後, s面積計算表示, s単位)

            ' The dialog signals acceptance by leaving the text of DialogResult.OK ("OK") in its
            ' first argument, so the deduction is added only when that text matches.
            If s控除名称 = System.Windows.Forms.DialogResult.OK.ToString() Then
                '現在位置に追記
                Dim Row As Integer = gridSoukatu.Rows.Count - 1

                gridSoukatu.AddItem("", Row)
                gridSoukatu.Item(Row, 0) = "控除"
                gridSoukatu.Item(Row, 1) = s控除文字
                ' Column 2 holds the row kind, and eSimple is what the delete handler checks, so
                ' only rows added here can be removed again.
                gridSoukatu.Item(Row, 2) = ThatsNullInt(genumSoukatuObjectKind.eSimple)
                ' Column 3 keeps the raw area number and column 4 its rounded text; ResizeGrid
                ' gives columns 2 and 3 zero width, so only the name, text and unit show.
                gridSoukatu.Item(Row, 3) = ThatsNullNum(s面積計算表示)
                gridSoukatu.Item(Row, 4) = RoundAreaText(ThatsNullNum(s面積計算表示))
                gridSoukatu.Item(Row, 5) = s単位

                '総括を再計算する
                CalcSoukatu()

                Call SetFontData()
                'Undo対応
                clsUndo.MakeUndoData()
            End If
        End Using

        If Err.Number Then Err.Clear()
    End Sub

    '-----------------------------
    '[削除]ボタンマウスダウンイベント
    '-----------------------------
    Private Sub cmdSoukatuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSoukatuDelete.Click
        On Error Resume Next

        ' Runs only when the current row is a data row, below the fixed header rows and inside the
        ' row count.
        If (gridSoukatu.Row >= gridSoukatu.Rows.Fixed) AndAlso (gridSoukatu.Row < gridSoukatu.Rows.Count) Then
            ' Rows of any kind other than eSimple are summary rows built by the program, so
            ' deleting them is refused with a prompt to select a deduction row instead.
            If ThatsNullInt(gridSoukatu.Item(gridSoukatu.Row, 2)) = genumSoukatuObjectKind.eSimple Then
                gridSoukatu.RemoveItem(gridSoukatu.Row)

                '総括を再計算する
                CalcSoukatu()

                Call SetFontData()
                'Undo対応
                clsUndo.MakeUndoData()
            Else
                MsgBox("先に削除したい控除項目を選択してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            End If
        End If

        If Err.Number Then Err.Clear()
    End Sub

    '-----------------------------
    '[機能設定]ボタンマウスダウンイベント
    '-----------------------------
    Private Sub cmdFunctionSetting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFunctionSetting.Click
        ' After the settings dialog returns OK, every view that depends on the settings is rebuilt
        ' in this order: triangle names and their positions, tables, the display-name list, the
        ' summary, the area grid, a full preview redraw and the object sizes.
        On Error Resume Next

        Using objForm As New FormDialogSetting
            If objForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                '三角形名称を復活
                Call TriangleNameTuke()
                Call TriangleNameItiAll()
                Call HyouSet(HyouKazu)

                Call SetGridGunList()                   '表示名称一覧
                Call LoadSoukatu()
                Call DrawMensekiGrid()
                Call frmPreview.ClearScreen()
                Call frmPreview.RefreshPreview()
                Call frmPreviewOperate.gclsResizeObject.Resize(gnObjectSizePer)
                'Undo対応
                clsUndo.MakeUndoData()
            End If
        End Using

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' When bClearItems is true, refills the frame list from XML; in either case it then selects
    ''' the item matching the saved frame code and loads that frame's inputs.
    ''' </summary>
    Friend Sub InitWaku(ByVal bClearItems As Boolean)
        On Error Resume Next

        If bClearItems Then
            listWaku.Items.Clear()

            '表示順序
            Dim sWakuCode = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "SHOWCODE", "WAKU")
            If sWakuCode <> "" Then
                Dim sCodes() = sWakuCode.Split(",")
                Dim n As Integer

                ' For each listed code, searches W1–W98 for the entry with that CODE; "3,1" lists
                ' the entry with code 3 first, then code 1. Codes that match no entry add nothing.
                For i As Integer = 0 To sCodes.Length - 1
                    For nCodeIdx As Integer = 1 To 98
                        n = GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "W" & nCodeIdx.ToString, "CODE")
                        If n = CInt(sCodes(i)) Then
                            Dim sTitle As String = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "W" & nCodeIdx.ToString, "TITLE")

                            If sTitle.Length > 0 Then
                                listWaku.Items.Add(New ClassComboBoxItem(sTitle, n))
                            End If
                            Exit For
                        End If
                    Next
                Next

                ' W99 is not searched by the ordered list, so it is appended last whenever its
                ' CODE is nonzero.
                n = GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "W99", "CODE")
                If n <> 0 Then
                    Dim sTitle As String = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "W99", "TITLE")
                    If sTitle.Length > 0 Then
                        listWaku.Items.Add(New ClassComboBoxItem(sTitle, n))
                    End If
                End If
            Else
                For nCodeIdx As Integer = 1 To 99
                    Dim n As Integer = GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "W" & nCodeIdx.ToString, "CODE")
                    Dim sTitle As String = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "W" & nCodeIdx.ToString, "TITLE")

                    If sTitle.Length > 0 Then
                        listWaku.Items.Add(New ClassComboBoxItem(sTitle, n))
                    End If
                Next
            End If
        End If

        If listWaku.Items.Count > 0 Then
            Dim i As Integer
            ' The saved frame code lives in statusEtc(eWaku1).Retusu, and the matching list item
            ' is selected.
            For i = 0 To listWaku.Items.Count - 1
                If CType(listWaku.Items(i), ClassComboBoxItem).ItemData = statusEtc(genumStatusEtc.eWaku1).Retusu Then
                    listWaku.SelectedIndex = i
                    Exit For
                End If
            Next

            ' A For loop that ends without Exit For leaves i at Items.Count, so with 4 items and
            ' no match i is 4, which exceeds 3, and the first item is chosen.
            If i > listWaku.Items.Count - 1 Then
                listWaku.SelectedIndex = 0
            End If
        End If

        ' Loaded directly as well, because setting SelectedIndex to the index already selected
        ' raises no SelectedIndexChanged event.
        Call LoadWakuItem(statusEtc(genumStatusEtc.eWaku1).Retusu)

        ' Clears the flag that marks the frame list as needing a rebuild, now that it matches the
        ' XML.
        gbResetWakuList = False

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Same pattern as InitWaku for the direction mark, using entries H1–H99 and the code saved in
    ''' statusEtc(eHoui).Sonota.
    ''' </summary>
    Private Sub InitHoui(ByVal bClearItems As Boolean)
        On Error Resume Next

        If bClearItems Then
            listHoui.Items.Clear()

            For nCodeIdx As Integer = 1 To 99
                Dim n As Integer = GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "H" & nCodeIdx.ToString, "CODE")
                Dim sTitle As String = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "H" & nCodeIdx.ToString, "TITLE")

                If sTitle.Length > 0 Then
                    listHoui.Items.Add(New ClassComboBoxItem(sTitle, n))
                End If
            Next
        End If

        If listHoui.Items.Count > 0 Then
            Dim i As Integer
            For i = 0 To listHoui.Items.Count - 1
                If ThatsNullInt(CType(listHoui.Items(i), ClassComboBoxItem).ItemData) = ThatsNullInt(statusEtc(genumStatusEtc.eHoui).Sonota) Then
                    listHoui.SelectedIndex = i
                    Exit For
                End If
            Next

            If i > listHoui.Items.Count - 1 Then
                '既に先頭が選ばれていても選択イベントで設定を読み込む
                listHoui.SelectedIndex = -1
                listHoui.SelectedIndex = 0
            End If
        End If

        Call LoadHouiItem(ThatsNullInt(statusEtc(genumStatusEtc.eHoui).Sonota))

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Same pattern for the scale mark, using entries S1–S99 and the code saved in
    ''' statusEtc(eScale).Sonota.
    ''' </summary>
    Private Sub InitScale(ByVal bClearItems As Boolean)
        On Error Resume Next

        If bClearItems Then
            listScale.Items.Clear()

            For nCodeIdx As Integer = 1 To 99
                Dim n As Integer = GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "S" & nCodeIdx.ToString, "CODE")
                Dim sTitle As String = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "S" & nCodeIdx.ToString, "TITLE")

                If sTitle.Length > 0 Then
                    listScale.Items.Add(New ClassComboBoxItem(sTitle, n))
                End If
            Next
        End If

        If listScale.Items.Count > 0 Then
            Dim i As Integer
            For i = 0 To listScale.Items.Count - 1
                If ThatsNullInt(CType(listScale.Items(i), ClassComboBoxItem).ItemData) = ThatsNullInt(statusEtc(genumStatusEtc.eScale).Sonota) Then
                    listScale.SelectedIndex = i
                    Exit For
                End If
            Next

            If i > listScale.Items.Count - 1 Then
                '既に先頭が選ばれていても選択イベントで設定を読み込む
                listScale.SelectedIndex = -1
                listScale.SelectedIndex = 0
            End If
        End If

        Call LoadScaleItem(ThatsNullInt(statusEtc(genumStatusEtc.eScale).Sonota))

        If Err.Number Then Err.Clear()
    End Sub

    Private Sub listWaku_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listWaku.SelectedIndexChanged
        On Error Resume Next

        Call LoadWakuItemSelected()

        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Copies the selected item's code into statusEtc(eWaku1).Retusu and loads that frame; outside
    ''' initialization it also redraws and records undo.
    ''' </summary>
    Private Sub LoadWakuItemSelected()
        On Error Resume Next

        If listWaku.SelectedIndex >= 0 Then
            statusEtc(genumStatusEtc.eWaku1).Retusu = ThatsNullInt(CType(listWaku.Items(listWaku.SelectedIndex), ClassComboBoxItem).ItemData)

            Call LoadWakuItem(statusEtc(genumStatusEtc.eWaku1).Retusu)

            If mnInitializing = 0 Then
                Call frmPreview.ClearScreen()
                Call frmPreview.RefreshPreview()
                'Undo対応
                clsUndo.MakeUndoData()
            End If
        End If

        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Finds the W entry whose CODE equals nCode and loads its figure into WakuXml, then lists its
    ''' text inputs in gridWakuInput.
    ''' </summary>
    Private Sub LoadWakuItem(ByVal nCode As Integer)
        On Error Resume Next

        WakuXml.Clear(False)

        Dim i As Integer
        ' If no entry matches, the loop runs out with i = 100, which the test below treats as not
        ' found.
        For i = 1 To 99
            If GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "W" & i.ToString, "CODE") = nCode Then
                Exit For
            End If
        Next

        ' Drops all data rows first, so when no entry matches, the grid shows only its fixed
        ' header rows.
        gridWakuInput.Rows.Count = gridWakuInput.Rows.Fixed
        If i < 100 Then
            '新しくなった場合は、デフォルトの表示に
            Call LoadXmlFigure(WakuXml, genumStatusEtc.eWaku1, i)

            '---------------------
            ' 枠内文字の切り替え
            ' ※タイトル
            ' ※図面
            ' ※作成者
            ' ※路線
            '---------------------
            For nInputIdx As Integer = 0 To WakuXml.InputCount - 1
                ' Each input adds one row: column 0 holds the WakuXml index that
                ' gridWakuInput_AfterEdit uses to write edits back, column 1 the name and column 2
                ' the editable text.
                gridWakuInput.Rows.Count += 1
                gridWakuInput.Item(gridWakuInput.Rows.Count - 1, 0) = WakuXml(nInputIdx).index
                gridWakuInput.Item(gridWakuInput.Rows.Count - 1, 1) = WakuXml(nInputIdx).name
                gridWakuInput.Item(gridWakuInput.Rows.Count - 1, 2) = WakuXml(nInputIdx).Text
            Next
        Else
            'すでに存在しなくなった場合は、現在の設定
        End If

        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Scans H1–H99 for nCode (i reaches 100 when nothing matches) and loads the matching
    ''' direction-mark figure into HouiXml.
    ''' </summary>
    Private Sub LoadHouiItem(ByVal nCode As Integer)
        On Error Resume Next

        HouiXml.Clear(False)

        Dim i As Integer
        For i = 1 To 99
            If GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "H" & i.ToString, "CODE") = nCode Then
                Exit For
            End If
        Next

        If i < 100 Then
            '新しくなった場合は、デフォルトの表示に
            Call LoadXmlFigure(HouiXml, genumStatusEtc.eHoui, i)
        Else
            'すでに存在しなくなった場合は、現在の設定
        End If

        If Err.Number Then Err.Clear()
    End Sub
    ''' <summary>
    ''' Scans S1–S99 for nCode (i reaches 100 when nothing matches) and loads the matching scale
    ''' figure into ScaleXml.
    ''' </summary>
    Private Sub LoadScaleItem(ByVal nCode As Integer)
        On Error Resume Next

        ScaleXml.Clear(False)

        Dim i As Integer
        For i = 1 To 99
            If GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "S" & i.ToString, "CODE") = nCode Then
                Exit For
            End If
        Next

        If i < 100 Then
            '新しくなった場合は、デフォルトの表示に
            Call LoadXmlFigure(ScaleXml, genumStatusEtc.eScale, i)
        Else
            'すでに存在しなくなった場合は、現在の設定
        End If

        If Err.Number Then Err.Clear()
    End Sub

    Private Sub gridWakuInput_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridWakuInput.AfterEdit
        On Error Resume Next

        ' Column 0 of the edited row maps it back to its WakuXml item.
        Dim nDispIdx As Integer = ThatsNullInt(gridWakuInput(e.Row, 0))
        'Undo対応
        If WakuXml(nDispIdx).Text <> ThatsNull(gridWakuInput(e.Row, 2)) Then
            WakuXml(nDispIdx).Text = ThatsNull(gridWakuInput(e.Row, 2))

            Call frmPreview.ClearScreen()
            Call frmPreview.RefreshPreview()
            'Undo対応
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()
    End Sub

    '-----------------------------------------------
    ' フォームのリサイズにあわせて、分割を更新する
    ' Gridのサイズを自動に
    '-----------------------------------------------
    Private Sub FormPreviewOperate_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error Resume Next

        ' Gives the upper pane all height except the button panel and splitter, with a minimum of
        ' 100: height 600, panel 80 and splitter 4 give 516, while a height of 150 gives 66, so
        ' 100 is used.
        If splitContainerPreview.Height > 0 Then
            If splitContainerPreview.Height - panelFunctionButton.Height - splitContainerPreview.SplitterWidth > 100 Then
                splitContainerPreview.SplitterDistance = splitContainerPreview.Height - panelFunctionButton.Height - splitContainerPreview.SplitterWidth
            Else
                splitContainerPreview.SplitterDistance = 100
            End If
        End If

        Call ResizeGrid()

        ' Every section heading label gets the same width, from its left edge to the right side of
        ' the split container, less margins.
        Dim w As Integer = CInt(splitContainerPreview.Width - lblZumen.Left - lblZumen.Margin.Horizontal)
        Me.lblFont.Width = w
        Me.lblFunction.Width = w
        Me.lblGunList.Width = w
        Me.lblGun.Width = w
        Me.lblGunAngle.Width = w
        Me.lblGunCalc.Width = w
        Me.lblGunDisplay.Width = w
        Me.lblHoui.Width = w
        Me.lblHouiAngle.Width = w
        Me.lblHyou.Width = w
        Me.lblHyouMenseki.Width = w
        Me.lblKoujyoSort.Width = w
        Me.lblPoint.Width = w
        Me.lblScale.Width = w
        Me.lblScaleAngle.Width = w
        Me.lblScaleValue.Width = w
        Me.lblSoukatu.Width = w
        Me.lblTitle.Width = w
        Me.lblWaku.Width = w
        Me.lblWakuInput.Width = w
        Me.lblWakuWidth.Width = w
        Me.lblZumen.Width = w
        Me.lblZumenMoveText.Width = w
        Me.lblFontAll.Width = w
        Me.LabelBackgroundPic.Width = w

        If Err.Number Then Err.Clear()
    End Sub

    '面積列指定プルダウン
    Private Sub cboMensekiRetu_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMensekiRetu.SelectedIndexChanged
        ' Ignored during initialization, so filling the combo box in code does not rebuild the
        ' table or record undo.
        On Error Resume Next

        '初期化中
        If mnInitializing > 0 Then
            Exit Sub
        End If

        ' Index 0 means no area columns (HyouKazu 0) and index k > 0 means k + 1 columns, so index
        ' 1 gives 2 and a value of 1 never occurs.
        If cboMensekiRetu.SelectedIndex > -1 Then
            If cboMensekiRetu.SelectedIndex > 0 Then
                HyouKazu = cboMensekiRetu.SelectedIndex + 1
            Else
                HyouKazu = 0
            End If

            '表を新しい列数で再構成
            Call HyouSet(HyouKazu)

            Call frmPreview.ClearScreen()
            Call frmPreview.RefreshPreview()
            'Undo対応
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Sizes both grids to their parent's width, at least 300 pixels, leaving room for a vertical
    ''' scroll bar inside the columns.
    ''' </summary>
    Private Sub ResizeGrid()
        On Error Resume Next

        If Me.Width <= 0 Then Exit Sub

        Dim nAllWidth As Integer
        Dim nClientWidth As Integer
        Dim nWidth As Integer

        With gridGunList
            ' With a parent width of 423, margins of 3 and a 17-pixel scroll bar, the grid is 417
            ' wide and the usable width is 400, so columns 1–3 get 200, 80 and 80, column 0 is
            ' hidden and column 4 is 10.
            nAllWidth = Math.Max(.Parent.DisplayRectangle.Width, 300)
            .Width = nAllWidth - .Margin.Left * 2

            nClientWidth = nAllWidth - .Margin.Left * 2 - SystemInformation.VerticalScrollBarWidth

            .Cols(0).Width = 0
            .Cols(1).Width = nClientWidth * 0.5
            .Cols(2).Width = nClientWidth * 0.2
            .Cols(3).Width = nClientWidth * 0.2
            .Cols(4).Width = 10
        End With

        With gridSoukatu
            nAllWidth = Math.Max(.Parent.DisplayRectangle.Width, 300)
            .Width = nAllWidth - .Margin.Left * 2

            nClientWidth = nAllWidth - .Margin.Left * 2 - SystemInformation.VerticalScrollBarWidth

            '加算部分を強制的に表示
            nWidth = nClientWidth * 0.1
            Dim n1 As Integer = CInt(GetTextClientWidth("加算", .Font) * 1.5)
            If nWidth < n1 Then
                nWidth = n1
            End If
            .Cols(0).Width = nWidth
            .Cols(1).Width = nClientWidth * 0.35
            ' Columns 2 and 3 (row kind and raw area) have zero width, which hides them while
            ' keeping them available to the add and delete handlers.
            .Cols(2).Width = 0
            .Cols(3).Width = 0
            .Cols(4).Width = nClientWidth * 0.2
            .Cols(5).Width = 10
        End With

        If Err.Number Then Err.Clear()
    End Sub

    Private Sub cmdFunctionSaveFileOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFunctionSaveFileOther.Click
        On Error Resume Next

        Using frmDlg As New FormDialogSaveOther
            frmDlg.ShowDialog(Me)
        End Using

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Runs for all four position boxes and updates the object chosen by the current show mode, but
    ''' only when its stored position differs from the boxes.
    ''' </summary>
    Private Sub txtPoint_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPointLeft.TextChanged, txtPointTop.TextChanged, txtPointRight.TextChanged, txtPointBottom.TextChanged
        On Error Resume Next

        If mnInitializing = 0 Then
            Dim statusPoint As ClassObjectStatus
            Dim statusRightBottom As ClassObjectStatus

            statusPoint = Nothing
            statusRightBottom = Nothing

            Dim bChanged As Boolean
            Dim szF As SizeF

            ' Picks the status object to move; modes with a grid (summary, title, drawing group)
            ' need a data row selected, or nothing is changed.
            Select Case geShowMode
                Case genumShowMode.eScale
                    statusPoint = statusEtc(genumStatusEtc.eScale)
                    bChanged = True

                Case genumShowMode.eHoui
                    statusPoint = statusEtc(genumStatusEtc.eHoui)
                    bChanged = True

                Case genumShowMode.eSoukatu
                    Dim nSoukatuIdx As Integer = gridGunList.Row
                    If nSoukatuIdx >= gridGunList.Rows.Fixed Then
                        statusPoint = statusHyou(nSoukatuIdx)
                        bChanged = True
                    End If

                Case genumShowMode.eWaku
                    statusPoint = statusEtc(genumStatusEtc.eWaku1)
                    statusRightBottom = statusEtc(genumStatusEtc.eWaku2)
                    bChanged = True

                Case genumShowMode.eTitle
                    Dim nTitleIdx As Integer = gridTitle.Row
                    If nTitleIdx >= gridTitle.Rows.Fixed Then
                        ' Title rows map to statusTitle one index higher than the grid row.
                        statusPoint = statusTitle(nTitleIdx + 1)    'Row=0 ⇒ Idx=1..N+1
                        bChanged = True
                    End If

                Case genumShowMode.eZumenGun
                    Dim nZumenIdx As Integer = gridGunList.Row
                    If nZumenIdx >= gridGunList.Rows.Fixed Then
                        statusPoint = statusZumen(nZumenIdx)
                        bChanged = True
                    End If

                Case Else
                    bChanged = False
            End Select

            Call frmPreview.GetPaperSizeMM(szF)

            If Not (statusPoint Is Nothing) Then
                ' Overwrites the preset flag, so an update happens only when X or Y differs from
                ' the Left or Top box.
                bChanged = (statusPoint.X <> CSng(ThatsNullNum(txtPointLeft.Text))) OrElse (statusPoint.Y <> CSng(ThatsNullNum(txtPointTop.Text)))
            End If

            If Not (statusRightBottom Is Nothing) Then
                ' The frame's lower-right corner is stored as a position, while the boxes hold
                ' distances from the paper edge: with paper 297 mm wide and Right 10, X is
                ' compared with 287.
                bChanged = bChanged OrElse (statusRightBottom.X <> szF.Width - ThatsNullNum(txtPointRight.Text)) OrElse (statusRightBottom.Y <> szF.Height - (ThatsNullNum(txtPointBottom.Text)))
            End If

            If bChanged Then
                '外枠操作時に用紙サイズを超えると無限ループになる不具合修正
                If (szF.Width - ThatsNullNum(txtPointRight.Text)) > 0 AndAlso
                    (szF.Height - ThatsNullNum(txtPointBottom.Text)) > 0 Then

                    Call UpdateFontData()
                    'Undo対応
                    clsUndo.MakeUndoData()
                End If
            End If

        End If

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' When focus leaves a position box, a value beyond the paper is replaced by the paper
    ''' dimension with two decimals: Left 250 on paper 210 mm wide becomes "210.00".
    ''' </summary>
    Private Sub txtPoint_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPointLeft.Validating, txtPointTop.Validating, txtPointRight.Validating, txtPointBottom.Validating
        On Error Resume Next

        If mnInitializing = 0 Then
            Dim szF As SizeF
            Call frmPreview.GetPaperSizeMM(szF)

            If sender.Equals(txtPointLeft) Then
                If szF.Width - ThatsNullNum(txtPointLeft.Text) < 0 Then
                    txtPointLeft.Text = FormatDecimalPlaces(ThatsNullNum(szF.Width), 2)
                End If
            ElseIf sender.Equals(txtPointRight) Then
                If szF.Width - ThatsNullNum(txtPointRight.Text) < 0 Then
                    txtPointRight.Text = FormatDecimalPlaces(ThatsNullNum(szF.Width), 2)
                End If
            ElseIf sender.Equals(txtPointTop) Then
                If szF.Height - ThatsNullNum(txtPointTop.Text) < 0 Then
                    txtPointTop.Text = FormatDecimalPlaces(ThatsNullNum(szF.Height), 2)
                End If
            ElseIf sender.Equals(txtPointBottom) Then
                If szF.Height - ThatsNullNum(txtPointBottom.Text) < 0 Then
                    txtPointBottom.Text = FormatDecimalPlaces(ThatsNullNum(szF.Height), 2)
                End If
            End If

            'Undo対応
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()
    End Sub

    '----------------------------
    'ファイル：OK
    '----------------------------
    Private Sub cmdFunctionFileSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFunctionFileSave.Click
        On Error Resume Next

        ' Saving is done entirely by FileSave; errors it raises are cleared here.
        Call FileSave()

        If Err.Number Then Err.Clear()
    End Sub
End Class
