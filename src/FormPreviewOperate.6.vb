' Event handlers and helpers for the preview-operation form. They read the user's choices from
' grids, combo boxes, check boxes and text boxes, write them into shared state in mdlSankaku (the
' status arrays, the gePrintStatus bits and the scale), then ask frmPreview to clear and redraw
' and usually record an undo step. SetFontData works the other way: it loads the selected object's
' status into the font and position controls. While it does so it sets a bit in mnInitializing,
' because the change handlers act only while mnInitializing is 0 and would otherwise write the
' loaded values straight back through UpdateFontData. HyouNakamiSave copies the summary grid into
' HyouSoukatu and HyouKoujyo. Every routine runs under On Error Resume Next, so a failing
' statement is skipped and the rest still run.
Imports C1.Win.C1FlexGrid

Partial Friend Class FormPreviewOperate
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------
    '　機能：表をHyouSoukatu配列に保存する
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Private Sub HyouNakamiSave()

        ' Any failing statement below is skipped and the copy goes on. The final check only clears
        ' Err, so a failure leaves the arrays partly filled without a message.
        On Error Resume Next

        Dim lCount As Integer
        Dim lCount2 As Integer

        ' Picks the current table's status entry: sankakuGunCount + 1 when HyouKazu is 0,
        ' otherwise HyouKazu. SetFontData and UpdateFontData pick the same entry for the total
        ' row.
        If mdlSankaku.HyouKazu = 0 Then
            lCount = mdlSankaku.sankakuGunCount + 1
        Else
            lCount = mdlSankaku.HyouKazu
        End If

        ' The next table starts where this one ends. Its FromNum is this table's FromNum plus the
        ' grid's full row count, fixed rows included. For example, FromNum 40 and 12 grid rows
        ' give 52. So lCount + 1 must be a valid index into statusHyou.
        mdlSankaku.statusHyou(lCount + 1).FromNum = mdlSankaku.statusHyou(lCount).FromNum + gridSoukatu.Rows.Count

        ' HyouSoukatu is sized to the full grid row count, but copying starts at grid row 1, so
        ' entry 0 is not written here.
        mdlSankaku.HyouSoukatu.Rows = gridSoukatu.Rows.Count '表のレコード数

        ' Grid columns 0 to 5 go to Num, A, B, C, Total and Outline, in that order, for both
        ' arrays. Each cell passes through ThatsNull before it is stored.
        For lCount2 = 1 To gridSoukatu.Rows.Count - 1 '表レコード数分だけループ（Step 1）
            mdlSankaku.HyouSoukatu.Item(lCount2).Num = ThatsNull(gridSoukatu.Item(lCount2, 0))
            mdlSankaku.HyouSoukatu.Item(lCount2).A = ThatsNull(gridSoukatu.Item(lCount2, 1))
            mdlSankaku.HyouSoukatu.Item(lCount2).B = ThatsNull(gridSoukatu.Item(lCount2, 2))
            mdlSankaku.HyouSoukatu.Item(lCount2).C = ThatsNull(gridSoukatu.Item(lCount2, 3))
            mdlSankaku.HyouSoukatu.Item(lCount2).Total = ThatsNull(gridSoukatu.Item(lCount2, 4))
            mdlSankaku.HyouSoukatu.Item(lCount2).Outline = ThatsNull(gridSoukatu.Item(lCount2, 5))
        Next

        ' HyouKoujyo is rebuilt on every save: it is cleared, then grown by one entry per matching
        ' row, and the new entry is always at index Rows - 1.
        mdlSankaku.HyouKoujyo.Clear()
        ' A row is appended only when column 2 reads 1 through ThatsNullInt, and rows keep their
        ' grid order. The loop ends at Rows.Count - 2, so the last grid row is never looked at.
        ' For example, with 10 rows and 1 in column 2 of rows 3 and 4, HyouKoujyo ends with two
        ' entries, taken from rows 3 and 4.
        For lCount2 = 1 To gridSoukatu.Rows.Count - 2

            If ThatsNullInt(gridSoukatu.Item(lCount2, 2)) = 1 Then
                mdlSankaku.HyouKoujyo.Rows += 1
                mdlSankaku.HyouKoujyo.Item(mdlSankaku.HyouKoujyo.Rows - 1).Num = ThatsNull(gridSoukatu.Item(lCount2, 0))
                mdlSankaku.HyouKoujyo.Item(mdlSankaku.HyouKoujyo.Rows - 1).A = ThatsNull(gridSoukatu.Item(lCount2, 1))
                mdlSankaku.HyouKoujyo.Item(mdlSankaku.HyouKoujyo.Rows - 1).B = ThatsNull(gridSoukatu.Item(lCount2, 2))
                mdlSankaku.HyouKoujyo.Item(mdlSankaku.HyouKoujyo.Rows - 1).C = ThatsNull(gridSoukatu.Item(lCount2, 3))
                mdlSankaku.HyouKoujyo.Item(mdlSankaku.HyouKoujyo.Rows - 1).Total = ThatsNull(gridSoukatu.Item(lCount2, 4))
                mdlSankaku.HyouKoujyo.Item(mdlSankaku.HyouKoujyo.Rows - 1).Outline = ThatsNull(gridSoukatu.Item(lCount2, 5))
            End If
        Next
        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Only edits in column 4 are checked. A numeric entry is accepted and rewritten in narrow
    ''' (half-width) characters. Any other entry shows a message, puts msBeofreTextSoukatu back into
    ''' the editor and cancels the edit.
    ''' </summary>
    Private Sub gridSoukatu_ValidateEdit(sender As Object, e As ValidateEditEventArgs) _
        Handles gridSoukatu.ValidateEdit

        On Error Resume Next
        If e.Col = 4 Then '面積列
            If IsNumeric(gridSoukatu.Editor.Text) Then  '数値の場合
                gridSoukatu.Editor.Text = StrConv(MdlLand.ThatsNull(gridSoukatu.Editor.Text), VbStrConv.Narrow, 0)
                e.Cancel = False
            Else
                MsgBox("数値を入力してください。", vbOKOnly, mdlSankaku.gsMessageboxTitle)
                gridSoukatu.Editor.Text = msBeofreTextSoukatu
                e.Cancel = True
            End If
        End If
        If Err.Number Then Err.Clear()

    End Sub

    '---------------------------------------------------------------------------------------------------
    '機能：ファンクション
    '引数：
    '戻値：
    '備考：
    '---------------------------------------------------------------------------------------------------
    Private Sub cmdFunction_Click(sender As Object, e As EventArgs) _
        Handles cmdFunctionPreview.Click, cmdFunctionPaper.Click, cmdFunctionReturn.Click, cmdFunctionUndo.Click, cmdFunctionPrint.Click

        On Error Resume Next

        ' Five buttons share this handler and are told apart by sender. Paper, print and undo each
        ' pass a branch operation plus emSetPointEvent flags joined with Or. Preview uses the
        ' print operation with the preview flag where paper and print use the 131072 value.
        If sender.Equals(cmdFunctionPaper) Then
            frmPreview.BranchOperation(emBranchOperateEvent.OPERATE_PAPER, emSetPointEvent.SET_NONE_LOCATION Or 131072)
        ElseIf sender.Equals(cmdFunctionPrint) Then
            frmPreview.BranchOperation(emBranchOperateEvent.OPERATE_PRINT, emSetPointEvent.SET_NONE_LOCATION Or emSetPointEvent.SET_OPERATE_PRINT Or 131072)
        ElseIf sender.Equals(cmdFunctionPreview) Then
            frmPreview.BranchOperation(emBranchOperateEvent.OPERATE_PRINT, emSetPointEvent.SET_NONE_LOCATION Or emSetPointEvent.SET_OPERATE_PRINT Or emSetPointEvent.SET_OPERATE_PREVIEW)
        ElseIf sender.Equals(cmdFunctionReturn) Then
            ' The return button switches to the make form and records undo data for the form
            ' change. Unlike the other buttons, it makes no BranchOperation call.
            frmPreview.ShowMakeForm()
            clsUndo.MakeUndoDataChangeForm()
        ElseIf sender.Equals(cmdFunctionUndo) Then
            frmPreview.BranchOperation(emBranchOperateEvent.OPERATE_UNDO, emSetPointEvent.SET_NONE_LOCATION Or 131072)
        End If

        If Err.Number Then Err.Clear()

    End Sub

    '------------------------------------------------------------------------------
    '　機能：図面名称選択
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Private Sub cboZumenName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZumenName.SelectedIndexChanged

        On Error Resume Next

        ' While mnInitializing has any bit set, the selection was made by code, not by the user,
        ' so nothing is recomputed.
        If mnInitializing > 0 Then Exit Sub

        ' The item data becomes geSankakuBangouPrinter. Triangle names and their positions are
        ' then recomputed and the table is rebuilt for HyouKazu. Only after that is the preview
        ' cleared, redrawn and an undo step recorded, so the redraw uses the updated state.
        If cboZumenName.SelectedIndex > -1 Then
            mdlSankaku.geSankakuBangouPrinter = GetClassConboItemData(cboZumenName)
            mdlSankaku.TriangleNameTuke()
            mdlSankaku.TriangleNameItiAll()
            mdlSankaku.HyouSet(mdlSankaku.HyouKazu)
            frmPreview.ClearScreen()
            frmPreview.RefreshPreview()
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()

    End Sub

    '------------------------------------------------------------------------------
    '　機能：偏
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Private Sub cboZumenHen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboZumenHen.SelectedIndexChanged

        On Error Resume Next

        If mnInitializing > 0 Then Exit Sub

        ' Unlike the name combo, the selected index itself is stored as geHenPrinter, and HyouSet
        ' is not called; only names and their positions are recomputed before the redraw.
        If cboZumenHen.SelectedIndex > -1 Then
            mdlSankaku.geHenPrinter = cboZumenHen.SelectedIndex
            mdlSankaku.TriangleNameTuke()
            mdlSankaku.TriangleNameItiAll()

            frmPreview.ClearScreen()
            frmPreview.RefreshPreview()
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()

    End Sub

    '------------------------------------------------------------------------------
    '　機能：フォント設定取得
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Friend Sub SetFontData()

        ' Fills the font and position controls from the status entry that geShowMode and the
        ' selected grid row point to, and shows or hides the panels. It only reads the status
        ' arrays and never writes them.
        On Error Resume Next

        Dim statusMember As ClassObjectStatus = Nothing
        Dim statusMemberRight As ClassObjectStatus = Nothing
        Dim lnRow As Integer
        Dim lbDisplay As Boolean
        Dim szPaperSize As SizeF
        Dim bPanelKoujyoSort As Boolean

        ' statusMember supplies the font and the left/top position. statusMemberRight is set only
        ' in frame mode (eWaku) and supplies the right/bottom margins. lbDisplay decides whether
        ' the font and point panels appear at all.
        Select Case geShowMode
            Case genumShowMode.eScale
                statusMember = mdlSankaku.statusEtc(1)
                lbDisplay = True
            Case genumShowMode.eHoui
                statusMember = mdlSankaku.statusEtc(2)
                lbDisplay = True
            Case genumShowMode.eSoukatu

                lnRow = gridSoukatu.Row

                ' Rows above Rows.Fixed are header cells. Selecting one leaves lbDisplay False, so
                ' the panels are hidden.
                If lnRow >= gridSoukatu.Rows.Fixed Then
                    ' Column 2 holds the row type. Dakkai and space rows hide the panels. The
                    ' total row uses the table's status entry, chosen as in HyouNakamiSave. Any
                    ' other row uses the statusHyou entry at the grid row's own index.
                    Select Case ThatsNullInt(gridSoukatu.Item(lnRow, 2))
                        Case genumHyouType.eType_Dakkai, genumHyouType.eType_Space
                            '総括表でその他などのデータがさわれてしまうのを抑止
                            lbDisplay = False
                        ' A Kouji row shows the sort panel instead of the font panel. Each sort
                        ' button is enabled only when the neighbouring row in that direction is
                        ' also Kouji. For example, with Kouji in rows 3 to 5 and row 3 selected,
                        ' Upper is disabled and Lower is enabled.
                        Case genumHyouType.eKouji
                            bPanelKoujyoSort = True
                            cmdKoujyoSortUpper.Enabled = ThatsNullInt(gridSoukatu.Item(lnRow - 1, 2)) = genumHyouType.eKouji
                            cmdKoujyoSortLower.Enabled = ThatsNullInt(gridSoukatu.Item(lnRow + 1, 2)) = genumHyouType.eKouji
                        Case genumHyouType.eSouKei '折衝名の場合
                            If mdlSankaku.HyouKazu = 0 Then
                                statusMember = mdlSankaku.statusHyou(mdlSankaku.sankakuGunCount + 1)
                            Else
                                statusMember = mdlSankaku.statusHyou(mdlSankaku.HyouKazu)
                            End If
                            lbDisplay = True
                        Case Else
                            statusMember = mdlSankaku.statusHyou(lnRow)
                            lbDisplay = True
                    End Select
                Else
                    '総括表タイトル以上のセルが選択された場合
                End If

                ' bPanelKoujyoSort stays False unless a Kouji row is selected, so moving to any
                ' other row hides the sort panel again.
                panelKoujyoSort.Visible = bPanelKoujyoSort

            Case genumShowMode.eWaku

                statusMember = mdlSankaku.statusEtc(3)
                statusMemberRight = mdlSankaku.statusEtc(4)

                lbDisplay = True
            Case genumShowMode.eTitle
                lnRow = gridTitle.Row
                If lnRow >= gridTitle.Rows.Fixed Then
                    ' Title status entries sit one above the grid row: grid row r reads
                    ' statusTitle(r + 1). UpdateFontData writes to the same index.
                    statusMember = mdlSankaku.statusTitle(lnRow + 1)
                    lbDisplay = True
                End If
            Case genumShowMode.eZumenGun
                lnRow = gridGunList.Row '図面郡一覧グリッドの行数

                ' The upper bound keeps the row index within statusZumen before it is read.
                If lnRow >= gridGunList.Rows.Fixed AndAlso lnRow <= mdlSankaku.statusZumen.Count - 1 Then
                    statusMember = mdlSankaku.statusZumen(lnRow)
                    lbDisplay = True
                End If
            ' Any mode not listed above, such as eZumen or eHyou, hides the panels.
            Case Else
                'INNER_TRIANGLEの場合
                lbDisplay = False
        End Select

        If lbDisplay = False Then
            panelFont.Visible = False
            panelPoint.Visible = False
        Else

            panelFont.Visible = True
            panelPoint.Visible = True

            If Not (statusMember Is Nothing) Then
                ' This bit makes the control handlers skip UpdateFontData while the controls are
                ' being filled. It is removed with And Not afterwards, which leaves any other bits
                ' of mnInitializing untouched.
                mnInitializing = mnInitializing Or mnInitializingFlag2 '2008.04.05
                Dim i As Integer
                ' Searches for the item equal to the stored font name; Exit For leaves i at the
                ' match. With no match, the loop ends with i = Items.Count and the last item is
                ' selected. For example, 5 items and no match select index 4.
                For i = 0 To cboFontName.Items.Count - 1
                    If MdlLand.ThatsNull(cboFontName.Items(i)) = statusMember.FontName Then
                        cboFontName.SelectedIndex = i
                        Exit For
                    End If
                Next
                If i > cboFontName.Items.Count - 1 Then
                    cboFontName.SelectedIndex = cboFontName.Items.Count - 1
                End If

                ' Sizes below 1 are shown as 1. UpdateFontData stores anything below 3 as 3.
                cboFontSize.Text = MdlLand.ThatsNull(IIf(statusMember.FontSize < 1, 1, statusMember.FontSize))

                chkFontBold.Checked = statusMember.FontBold
                chkFontItalic.Checked = statusMember.FontItalic
                chkFontUnderLine.Checked = statusMember.FontUnderline
                chkFontStrikeOut.Checked = statusMember.FontStrikethrough

                ' Positions are shown rounded to two decimals, after ThatsNullNum has processed
                ' the stored value.
                txtPointLeft.Text = MdlLand.Round(Convert.ToDouble(MdlLand.ThatsNullNum(statusMember.X)), 2).ToString
                txtPointTop.Text = MdlLand.Round(Convert.ToDouble(MdlLand.ThatsNullNum(statusMember.Y)), 2).ToString
                mnInitializing = mnInitializing And Not mnInitializingFlag2 '2008.04.05
            End If

            If Not (statusMemberRight Is Nothing) Then
                mnInitializing = mnInitializing Or mnInitializingFlag2 '2008.04.05
                frmPreview.GetPaperSizeMM(szPaperSize)

                ' Right and bottom are shown as distances from the paper edge, not as coordinates:
                ' the paper size in millimetres minus the right-hand entry's X or Y. For example,
                ' a paper width of 297 and X = 287 show 10. UpdateFontData turns the value back
                ' into a coordinate the same way.
                txtPointRight.Text = MdlLand.Round(szPaperSize.Width - Convert.ToSingle(MdlLand.ThatsNullNum(statusMemberRight.X)), 2).ToString
                txtPointBottom.Text = MdlLand.Round(szPaperSize.Height - Convert.ToSingle(MdlLand.ThatsNullNum(statusMemberRight.Y)), 2).ToString
                mnInitializing = mnInitializing And Not mnInitializingFlag2 '2008.04.05

                ' These labels and fields appear only when statusMemberRight is set, which only
                ' frame mode does.
                lblPointRight.Visible = True
                lblPointRight2.Visible = True
                txtPointRight.Visible = True
                lblPointBottom.Visible = True
                lblPointBottom2.Visible = True
                txtPointBottom.Visible = True
            Else
                lblPointRight.Visible = False
                lblPointRight2.Visible = False
                txtPointRight.Visible = False
                lblPointBottom.Visible = False
                lblPointBottom2.Visible = False
                txtPointBottom.Visible = False
            End If

            If Err.Number Then Err.Clear()
        End If

    End Sub

    '------------------------------------------------------------------------------
    '　機能：フォント入力内容反映
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Private Sub UpdateFontData()

        ' Writes the font and position controls back into the status entry that geShowMode and the
        ' selected row choose, then redraws and records undo data. Unlike the other routines, it
        ' reports an error through ErrorShori instead of only clearing it.
        On Error Resume Next

        Dim sFontName As String
        Dim fFontSize As Single
        Dim bFontBold As Boolean
        Dim bFontItalic As Boolean
        Dim bFontUnderline As Boolean
        Dim bFontStrikeOut As Boolean
        Dim bAccept As Boolean
        Dim nRow As Integer
        Dim szPaperSize As SizeF

        ' Without a selected font, nothing is written, even if other controls changed.
        If cboFontName.SelectedIndex = -1 Then Exit Sub

        sFontName = MdlLand.ThatsNull(cboFontName.Items(cboFontName.SelectedIndex))

        fFontSize = MdlLand.ThatsNullNumSingle(cboFontSize.Text)
        ' Sizes below 3 are stored as 3. For example, typing 2 stores 3.
        If fFontSize < 3 Then fFontSize = 3

        bFontBold = chkFontBold.Checked
        bFontItalic = chkFontItalic.Checked
        bFontUnderline = chkFontUnderLine.Checked
        bFontStrikeOut = chkFontStrikeOut.Checked

        Select Case geShowMode
            Case genumShowMode.eScale
                mdlSankaku.statusEtc(1).FontName = sFontName
                mdlSankaku.statusEtc(1).FontSize = fFontSize
                mdlSankaku.statusEtc(1).FontBold = bFontBold
                mdlSankaku.statusEtc(1).FontItalic = bFontItalic
                mdlSankaku.statusEtc(1).FontStrikethrough = bFontStrikeOut
                mdlSankaku.statusEtc(1).FontUnderline = bFontUnderline
                mdlSankaku.statusEtc(1).X = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointLeft.Text))
                mdlSankaku.statusEtc(1).Y = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointTop.Text))
                bAccept = True
            Case genumShowMode.eHoui
                mdlSankaku.statusEtc(2).FontName = sFontName
                mdlSankaku.statusEtc(2).FontSize = fFontSize
                mdlSankaku.statusEtc(2).FontBold = bFontBold
                mdlSankaku.statusEtc(2).FontItalic = bFontItalic
                mdlSankaku.statusEtc(2).FontStrikethrough = bFontStrikeOut
                mdlSankaku.statusEtc(2).FontUnderline = bFontUnderline
                mdlSankaku.statusEtc(2).X = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointLeft.Text))
                mdlSankaku.statusEtc(2).Y = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointTop.Text))
                bAccept = True
            Case genumShowMode.eWaku
                mdlSankaku.statusEtc(3).FontName = sFontName
                mdlSankaku.statusEtc(3).FontSize = fFontSize
                mdlSankaku.statusEtc(3).FontBold = bFontBold
                mdlSankaku.statusEtc(3).FontItalic = bFontItalic
                mdlSankaku.statusEtc(3).FontStrikethrough = bFontStrikeOut
                mdlSankaku.statusEtc(3).FontUnderline = bFontUnderline
                mdlSankaku.statusEtc(3).X = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointLeft.Text))
                mdlSankaku.statusEtc(3).Y = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointTop.Text))
                ' The frame's right and bottom edges are stored as coordinates: the paper size
                ' minus the typed margin. For example, 297 - 10 gives 287, the inverse of
                ' SetFontData.
                frmPreview.GetPaperSizeMM(szPaperSize)
                mdlSankaku.statusEtc(4).X = (szPaperSize.Width - Convert.ToSingle(MdlLand.ThatsNullNum(txtPointRight.Text)))
                mdlSankaku.statusEtc(4).Y = (szPaperSize.Height - Convert.ToSingle(MdlLand.ThatsNullNum(txtPointBottom.Text)))
                bAccept = True
            Case genumShowMode.eSoukatu
                Dim nIndex As Integer
                nRow = gridSoukatu.Row
                If nRow >= gridTitle.Rows.Fixed Then
                    nIndex = -1
                    ' Dakkai, Kouji and space rows leave nIndex at -1, so nothing is written for
                    ' them. The total row and all other rows map to statusHyou as in SetFontData.
                    Select Case ThatsNullInt(gridSoukatu.Item(nRow, 2))
                        Case genumHyouType.eType_Dakkai, genumHyouType.eKouji, genumHyouType.eType_Space
                            'Nothing
                        Case genumHyouType.eSouKei '折衝名の場合
                            If mdlSankaku.HyouKazu = 0 Then
                                nIndex = mdlSankaku.sankakuGunCount + 1
                            Else
                                nIndex = mdlSankaku.HyouKazu
                            End If
                        Case Else
                            nIndex = nRow
                    End Select

                    If nIndex > -1 Then
                        mdlSankaku.statusHyou(nIndex).FontName = sFontName
                        mdlSankaku.statusHyou(nIndex).FontSize = fFontSize
                        mdlSankaku.statusHyou(nIndex).FontBold = bFontBold
                        mdlSankaku.statusHyou(nIndex).FontItalic = bFontItalic
                        mdlSankaku.statusHyou(nIndex).FontStrikethrough = bFontStrikeOut
                        mdlSankaku.statusHyou(nIndex).FontUnderline = bFontUnderline
                        mdlSankaku.statusHyou(nIndex).X = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointLeft.Text))
                        mdlSankaku.statusHyou(nIndex).Y = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointTop.Text))
                    End If
                End If
                ' bAccept is set even when no entry was written, so the preview is still redrawn
                ' and undo data is still recorded.
                bAccept = True
            Case genumShowMode.eTitle
                nRow = gridTitle.Row
                If nRow >= gridTitle.Rows.Fixed Then
                    ' Grid row r writes statusTitle(r + 1), the same offset that SetFontData
                    ' reads.
                    mdlSankaku.statusTitle(nRow + 1).FontName = sFontName
                    mdlSankaku.statusTitle(nRow + 1).FontSize = fFontSize
                    mdlSankaku.statusTitle(nRow + 1).FontBold = bFontBold
                    mdlSankaku.statusTitle(nRow + 1).FontItalic = bFontItalic
                    mdlSankaku.statusTitle(nRow + 1).FontStrikethrough = bFontStrikeOut
                    mdlSankaku.statusTitle(nRow + 1).FontUnderline = bFontUnderline
                    mdlSankaku.statusTitle(nRow + 1).X = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointLeft.Text))
                    mdlSankaku.statusTitle(nRow + 1).Y = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointTop.Text))
                End If
                bAccept = True
            Case genumShowMode.eZumenGun
                nRow = gridGunList.Row

                If nRow >= gridGunList.Rows.Fixed Then
                    mdlSankaku.statusZumen(nRow).FontName = sFontName
                    mdlSankaku.statusZumen(nRow).FontSize = fFontSize
                    mdlSankaku.statusZumen(nRow).FontBold = bFontBold
                    mdlSankaku.statusZumen(nRow).FontItalic = bFontItalic
                    mdlSankaku.statusZumen(nRow).FontStrikethrough = bFontStrikeOut
                    mdlSankaku.statusZumen(nRow).FontUnderline = bFontUnderline
                    mdlSankaku.statusZumen(nRow).X = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointLeft.Text))
                    mdlSankaku.statusZumen(nRow).Y = Convert.ToSingle(MdlLand.ThatsNullNum(txtPointTop.Text))
                End If
                ' Only in this mode are triangle name positions recomputed before the redraw.
                mdlSankaku.TriangleNameItiAll()
                bAccept = True
        End Select

        ' Modes not listed in the Select leave bAccept False, so there is no redraw and no undo
        ' step.
        If bAccept Then
            frmPreview.ClearScreen()
            frmPreview.RefreshPreview()
            clsUndo.MakeUndoData()
        End If

        ' Errors are reported under the label frmMake-SetFont rather than cleared silently.
        If Err.Number Then
            Call ErrorShori("frmMake-SetFont")
        End If

    End Sub

    '------------------------------------------------------------------------------
    '　機能：フォント
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Private Sub cboFontName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFontName.SelectedIndexChanged

        On Error Resume Next

        ' This and the other font-control handlers act only while mnInitializing is 0, so values
        ' loaded by SetFontData are not written back. UpdateFontData already records undo data
        ' when it accepts a change, and the handler records it once more.
        If mnInitializing = 0 Then
            UpdateFontData()
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()

    End Sub

    '------------------------------------------------------------------------------
    '　機能：フォント大きさ
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Private Sub cboFontSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFontSize.TextChanged

        On Error Resume Next

        If mnInitializing = 0 Then
            UpdateFontData()
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' When focus leaves the size box, a value below 3 is replaced by "3". Setting Text raises
    ''' cboFontSize_TextChanged, which then stores that size through UpdateFontData.
    ''' </summary>
    Private Sub cboFontSize_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboFontSize.Validating

        On Error Resume Next

        If mnInitializing = 0 Then
            If MdlLand.ThatsNullNum(cboFontSize.Text) < 3 Then cboFontSize.Text = "3"
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()

    End Sub

    '------------------------------------------------------------------------------
    '　機能：フォント属性(太字、斜体、下線、取消し線)
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Private Sub chkFont_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFontBold.CheckedChanged, chkFontItalic.CheckedChanged, chkFontStrikeOut.CheckedChanged, chkFontUnderLine.CheckedChanged

        On Error Resume Next

        ' The four style check boxes share this handler, and UpdateFontData reads all four of
        ' them, so the sender does not matter.
        If mnInitializing = 0 Then
            UpdateFontData()
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()

    End Sub

    '------------------------------------------------------------------------------
    '　機能：各種出力データの表示切替
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Private Sub chkVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHyouVisible.CheckedChanged, chkZumenVisible.CheckedChanged, chkScaleVisible.CheckedChanged, chkHouiVisible.CheckedChanged, chkTitleVisible.CheckedChanged, chkWakuVisible.CheckedChanged

        On Error Resume Next

        If mnInitializing = 0 Then
            ' Each check box flips its bit in gePrintStatus and does not read Checked. The bit
            ' therefore matches the box only if both matched when mnInitializing was last 0, and
            ' changes made while it is non-zero flip nothing.
            If sender.Equals(chkZumenVisible) Then
                If (gePrintStatus And emPrintStatus.TRIANGLE) = emPrintStatus.TRIANGLE Then
                    gePrintStatus = gePrintStatus And (Not emPrintStatus.TRIANGLE)
                Else
                    gePrintStatus = gePrintStatus Or emPrintStatus.TRIANGLE
                End If
            ElseIf sender.Equals(chkHyouVisible) Then
                If (gePrintStatus And emPrintStatus.KOUJI) = emPrintStatus.KOUJI Then
                    gePrintStatus = gePrintStatus And (Not emPrintStatus.KOUJI)
                Else
                    gePrintStatus = gePrintStatus Or emPrintStatus.KOUJI
                End If
            ElseIf sender.Equals(chkTitleVisible) Then
                If (gePrintStatus And emPrintStatus.TITLE) = emPrintStatus.TITLE Then
                    gePrintStatus = gePrintStatus And (Not emPrintStatus.TITLE)
                Else
                    gePrintStatus = gePrintStatus Or emPrintStatus.TITLE
                End If
            ElseIf sender.Equals(chkScaleVisible) Then
                If (gePrintStatus And emPrintStatus.SCALE) = emPrintStatus.SCALE Then
                    gePrintStatus = gePrintStatus And (Not emPrintStatus.SCALE)
                Else
                    gePrintStatus = gePrintStatus Or emPrintStatus.SCALE
                End If
            ElseIf sender.Equals(chkHouiVisible) Then
                If (gePrintStatus And emPrintStatus.HOUI) = emPrintStatus.HOUI Then
                    gePrintStatus = gePrintStatus And (Not emPrintStatus.HOUI)
                Else
                    gePrintStatus = gePrintStatus Or emPrintStatus.HOUI
                End If
            ElseIf sender.Equals(chkWakuVisible) Then
                If (gePrintStatus And emPrintStatus.WAKU) = emPrintStatus.WAKU Then
                    gePrintStatus = gePrintStatus And (Not emPrintStatus.WAKU)
                Else
                    gePrintStatus = gePrintStatus Or emPrintStatus.WAKU
                End If
            End If
            ' The redraw and the undo step run for all six senders, after the bit is flipped.
            frmPreview.ClearScreen()
            frmPreview.RefreshPreview()
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()

    End Sub

    '------------------------------------------------------------------------------
    '　機能：初期位置に移す
    '　引数：
    '　戻値：
    '　備考：
    '------------------------------------------------------------------------------
    Private Sub cmdZumenInitLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHouiInitLocation.Click, cmdScaleInitLocation.Click _
        , cmdTitleInitLocation.Click, cmdWakuInitLocation.Click, cmdZumenInitLocation.Click, cmdHyouInitLocation.Click

        On Error Resume Next

        ' Each of the six buttons maps to one show mode. The reset to the initial location is done
        ' by frmPreview.SetLocationInitialObjact.
        If sender.Equals(cmdZumenInitLocation) Then
            frmPreview.SetLocationInitialObjact(genumShowMode.eZumen)
        ElseIf sender.Equals(cmdHyouInitLocation) Then
            frmPreview.SetLocationInitialObjact(genumShowMode.eHyou)
        ElseIf sender.Equals(cmdTitleInitLocation) Then
            frmPreview.SetLocationInitialObjact(genumShowMode.eTitle)
        ElseIf sender.Equals(cmdScaleInitLocation) Then
            frmPreview.SetLocationInitialObjact(genumShowMode.eScale)
        ElseIf sender.Equals(cmdHouiInitLocation) Then
            frmPreview.SetLocationInitialObjact(genumShowMode.eHoui)
        ElseIf sender.Equals(cmdWakuInitLocation) Then
            frmPreview.SetLocationInitialObjact(genumShowMode.eWaku)
        End If

        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Hands the whole reset to frmPreview.SetLocationInitalHen; no redraw or undo call is made
    ''' here.
    ''' </summary>
    Private Sub cmdZumenMoveTextInitLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdZumenMoveTextInitLocation.Click

        On Error Resume Next

        frmPreview.SetLocationInitalHen()

        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Flips the HEN bit in gePrintStatus the same way chkVisible_CheckedChanged flips its bits,
    ''' then redraws and records undo data.
    ''' </summary>
    Private Sub chkZumenMoveText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkZumenMoveText.CheckedChanged

        On Error Resume Next
        If mnInitializing = 0 Then

            If (gePrintStatus And emPrintStatus.HEN) = emPrintStatus.HEN Then
                gePrintStatus = gePrintStatus And (Not emPrintStatus.HEN)
            Else
                gePrintStatus = gePrintStatus Or emPrintStatus.HEN
            End If
            frmPreview.ClearScreen()
            frmPreview.RefreshPreview()
            clsUndo.MakeUndoData()
        End If

        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' A typed scale is applied only when mdlSankaku.CheckInputValue returns 0. Any other result
    ''' leaves the scale unchanged and shows no message, so each keystroke is either accepted or
    ''' ignored.
    ''' </summary>
    Private Sub cboScaleValue_TextChanged(sender As Object, e As EventArgs) Handles cboScaleValueInput.TextChanged

        On Error Resume Next
        If mnInitializing = 0 Then

            Dim nKanshiMaxNo, CHECK_KANSHI_MIN As Decimal

            Dim nCountCheckNo As Integer
            Dim nCheckBit As Integer 'checkValueBit
            Dim vTemp As Decimal
            Dim nCheckBit3 As Integer

            vTemp = ThatsNullNum(cboScaleValueInput.Text)

            ' The values named as maximum and minimum are 10000 and 10, and the check values are 5
            ' and 3. nCountCheckNo starts at 0 for each call.
            nKanshiMaxNo = 10000 : CHECK_KANSHI_MIN = 10
            nCheckBit = 5 : nCheckBit3 = 3

            nCountCheckNo = 0
            ' The value is passed to the check as text through ThatsNull, while vTemp itself stays
            ' a Decimal so it can be stored.
            If mdlSankaku.CheckInputValue(nKanshiMaxNo, CHECK_KANSHI_MIN, nCheckBit, nCountCheckNo, nCheckBit3, ThatsNull(vTemp)) = 0 Then

                '戻り0..OK 1..NG
                mdlSankaku.previewInputScale = vTemp
                ' The view scale is the reciprocal of the entered scale. For example, 500 gives
                ' 0.002.
                mdlSankaku.previewViewScale = 1 / mdlSankaku.previewInputScale
                ' Name positions are recomputed for the new scale before the preview is cleared
                ' and redrawn.
                mdlSankaku.TriangleNameItiAll()
                frmPreview.ClearScreen()
                frmPreview.RefreshPreview()
                clsUndo.MakeUndoData()

            End If

        End If
        If Err.Number Then Err.Clear()

    End Sub

End Class
