' Event handlers for the user-settings area of the preview operation form. They cover moving rows
' in the summary grid, clipboard keys on the input grids, the font used for printed objects, the
' background picture, and adding, editing and deleting frame entries stored in HeronZukei.xml.
' Handlers that change output redraw the preview with frmPreview.ClearScreen followed by
' RefreshPreview. Several then call clsUndo.MakeUndoData so the change can be undone. The frame
' list order is written back as a comma-joined run of item codes, and the file ends with enums for
' display modes, print-status bits and preview key codes.
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.IO
Imports EldeBex.Tools

Partial Friend Class FormPreviewOperate
    Inherits System.Windows.Forms.Form

#Region "ユーザ設定系"

    ''' <summary>
    ''' Swaps the cursor row with the row above or below. For example, with the cursor on row 3, the
    ''' lower button swaps rows 3 and 4. Both buttons share this handler, and sender decides the
    ''' direction.
    ''' </summary>
    Private Sub cmdKoujyoSort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdKoujyoSortUpper.Click, cmdKoujyoSortLower.Click
        On Error Resume Next

        Dim mnSwapRow As Integer

        If sender.Equals(cmdKoujyoSortLower) = True Then
            '工場リストのカーソル行＋１
            mnSwapRow = gridSoukatu.Row + 1
        Else
            '工場リストのカーソル行―１
            mnSwapRow = gridSoukatu.Row - 1
        End If

        '実行するか？
        If mnSwapRow < gridSoukatu.Rows.Fixed Then
            Exit Sub
        End If
        If mnSwapRow >= gridSoukatu.Rows.Count Then
            Exit Sub
        End If

        ' A scratch row is appended as temporary storage for a three-way swap. BeginUpdate keeps
        ' the grid from repainting during the cell-by-cell copy.
        gridSoukatu.BeginUpdate()
        '最終行に一行追加してそこに退避してから入れ替え
        gridSoukatu.Rows.Count += 1
        ' Every column is copied, fixed ones included. The current row goes to scratch, the target
        ' goes to current, and scratch goes to the target.
        For lnCol = 0 To gridSoukatu.Cols.Count - 1
            '最終行に移動
            gridSoukatu(gridSoukatu.Rows.Count - 1, lnCol) = gridSoukatu(gridSoukatu.Row, lnCol)
            gridSoukatu(gridSoukatu.Row, lnCol) = gridSoukatu(mnSwapRow, lnCol)
            gridSoukatu(mnSwapRow, lnCol) = gridSoukatu(gridSoukatu.Rows.Count - 1, lnCol)
        Next lnCol
        ' Removing the scratch row restores the original row count before redrawing.
        gridSoukatu.Rows.Count -= 1
        gridSoukatu.EndUpdate()

        ' The cursor follows the moved row, so repeated clicks keep moving the same entry.
        gridSoukatu.Row = mnSwapRow

        Call CalcSoukatu()
        Call SetFontData()

        'undoテンポラリファイル作成
        Call clsUndo.MakeUndoData()

        ' Under On Error Resume Next a failing step is skipped rather than aborting. The leftover
        ' error is cleared before returning.
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' The three KeyDown handlers all pass their grid to MdlLand.HandleGridClipBoard with the same
    ''' False flag.
    ''' </summary>
    Private Sub gridGunList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridGunList.KeyDown
        On Error Resume Next

        Call MdlLand.HandleGridClipBoard(TryCast(sender, C1.Win.C1FlexGrid.C1FlexGrid), e, False)

        If Err.Number <> 0 Then Err.Clear()
    End Sub
    Private Sub gridTitle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridTitle.KeyDown
        On Error Resume Next

        Call MdlLand.HandleGridClipBoard(TryCast(sender, C1.Win.C1FlexGrid.C1FlexGrid), e, False)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub gridWakuInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridWakuInput.KeyDown
        On Error Resume Next

        Call MdlLand.HandleGridClipBoard(TryCast(sender, C1.Win.C1FlexGrid.C1FlexGrid), e, False)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Checks the four grids in turn and reports True as soon as one has an active cell editor. It
    ''' returns False only when none is editing.
    ''' </summary>
    Friend Function IsGridEditing() As Boolean
        On Error Resume Next

        If gridGunList.Editor Is Nothing = False Then
            Return True
        End If
        If gridSoukatu.Editor Is Nothing = False Then
            Return True
        End If
        If gridTitle.Editor Is Nothing = False Then
            Return True
        End If
        If gridWakuInput.Editor Is Nothing = False Then
            Return True
        End If

        Return False

        If Err.Number <> 0 Then Err.Clear()
    End Function

    ''' <summary>
    ''' Each selection change switches the input method to Hiragana, so typing into a frame cell
    ''' starts in kana input.
    ''' </summary>
    Private Sub gridWakuInput_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridWakuInput.SelChange
        On Error Resume Next
        'グリッドセル選択変更
        'IME強制ON
        gridWakuInput.ImeMode = Windows.Forms.ImeMode.Hiragana
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub ComboFontNameAll_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFontNameAll.SelectedIndexChanged
        On Error Resume Next

        ' While mnInitializing is nonzero the combo is being filled by code. Skipping here avoids
        ' applying a font and recording an undo step for that.
        If mnInitializing <> 0 Then Exit Sub
        If cboFontNameAll.SelectedIndex = -1 Then Exit Sub

        ' The chosen name is kept in gsInitFontName and then applied to all objects.
        gsInitFontName = ThatsNull(cboFontNameAll.Items.Item(cboFontNameAll.SelectedIndex))

        'フォントを変更する
        Call UpdateFontNameAll(gsInitFontName)

        'プレビュー再描画
        Call frmPreview.ClearScreen()
        Call frmPreview.RefreshPreview()

        'undoテンポラリファイル作成
        Call clsUndo.MakeUndoData()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub ButtonSaveSettingPrintFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveSettingPrintFont.Click
        On Error Resume Next

        ' Only stores the current choice in the settings file under Paper/FontNameAll. The open
        ' document is not changed here.
        If cboFontNameAll.SelectedIndex = -1 Then Exit Sub

        Dim strFontNameAll As String = ThatsNull(cboFontNameAll.Items.Item(cboFontNameAll.SelectedIndex))
        '設定ファイルに書き込み
        Call PutXmlSetting(gsSettingPath, "Paper", "FontNameAll", strFontNameAll)

        MsgBox("印刷物オブジェクトのフォント名の初期値として設定を保存しました。" & vbCrLf & vbCrLf & "以後、この設定で起動します。", MsgBoxStyle.OkOnly, gsMessageboxTitle)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub ButtonBackgroundPicLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBackgroundPicLoad.Click
        On Error Resume Next

        '背景ピクチャーファイル選択
        If gsBackgroundPicPath = vbNullString Then
            gsBackgroundPicPath = gsAppPath
        End If

        Using OpenFileDialogPict As New OpenFileDialog

            With OpenFileDialogPict
                .CheckFileExists = True
                .CheckPathExists = True
                .ShowReadOnly = False
                .Filter = "ピクチャーファイル|*.bmp;*.jpeg;*.jpg;*.png;*.gif"
                .InitialDirectory = gsBackgroundPicPath
                .FileName = vbNullString
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If ThatsNull(.FileName).Length > 0 Then
                        If File.Exists(ThatsNull(.FileName)) = True Then
                            ' The new image is assigned before the old one is disposed, so the
                            ' preview never points at a disposed image. Image.FromFile keeps the
                            ' file open until its image is disposed.
                            Dim oldBackPic As System.Drawing.Image = frmPreview.imgBackPic.Image
                            frmPreview.imgBackPic.Image = System.Drawing.Image.FromFile(.FileName)
                            If oldBackPic IsNot Nothing Then oldBackPic.Dispose()

                            Call frmPreview.ClearScreen()
                            Call frmPreview.RefreshPreview()

                            'フォルダ記憶
                            gsBackgroundPicPath = AddYenMark(Path.GetDirectoryName(.FileName))
                        End If
                    End If
                End If
            End With

        End Using

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub ButtonBackgroundPicClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBackgroundPicClear.Click
        On Error Resume Next

        ' Clears the background picture, detaching the image from the preview before disposing it.
        Dim oldBackPic As System.Drawing.Image = frmPreview.imgBackPic.Image
        frmPreview.imgBackPic.Image = Nothing
        If oldBackPic IsNot Nothing Then oldBackPic.Dispose()
        Call frmPreview.ClearScreen()
        Call frmPreview.RefreshPreview()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Opens the frame dialog owned by frmMain. On OK it adds or overwrites a list entry; on cancel
    ''' it reloads the frame data.
    ''' </summary>
    Private Sub ButtonWakuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWakuEdit.Click
        On Error Resume Next

        '枠設定ダイアログを開いて枠データ編集
        Using frmEditWaku As New FormDialogEditWaku

            Call frmEditWaku.ShowDialog(frmMain)
            If frmEditWaku.DialogResult = Windows.Forms.DialogResult.OK Then
                If frmEditWaku.Overwrite = False Then
                    '新規追加
                    If CType(listWaku.Items(listWaku.Items.Count - 1), ClassComboBoxItem).ItemData > 0 Then
                        listWaku.Items.Add(New ClassComboBoxItem(frmEditWaku.Title, frmEditWaku.Code))
                        listWaku.SelectedIndex = listWaku.Items.Count - 1
                    Else
                        '　追加項目は-1複写なので末尾には出さない
                        listWaku.Items.Insert(listWaku.Items.Count - 1, New ClassComboBoxItem(frmEditWaku.Title, frmEditWaku.Code))
                        listWaku.SelectedIndex = listWaku.Items.Count - 2
                    End If
                    'ファイルに書き込み
                    Call SaveXmlFigureShowCode(genumStatusEtc.eWaku1)
                Else
                    '上書き保存
                    listWaku.Items.Item(listWaku.SelectedIndex) = New ClassComboBoxItem(frmEditWaku.Title, frmEditWaku.Code)
                End If

                '選択項目で出力オブジェクト反映（再読込）
                Call LoadWakuItemSelected()
            Else
                'キャンセルした
                'もとに戻す
                Dim mnTempXmlId As Integer = WakuXml.XmlIdNum
                ' The XmlIdNum is saved before Clear so the frame can be reloaded under the same
                ' id. This replaces whatever the cancelled dialog left in WakuXml.
                Call WakuXml.Clear(False)
                Call LoadXmlFigure(WakuXml, genumStatusEtc.eWaku1, mnTempXmlId)
            End If

            Call frmPreview.ClearScreen()
            Call frmPreview.RefreshPreview()

        End Using

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub ButtonWakuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWakuDelete.Click
        On Error Resume Next

        'データ削除
        Dim mnShowCodeCnt As Integer

        ' Counts entries with a positive code. A delete is refused unless at least two such
        ' entries exist.
        Dim lngCount As Integer = listWaku.Items.Count - 1
        For lngIndex As Integer = 0 To lngCount
            If CType(listWaku.Items(lngIndex), ClassComboBoxItem).ItemData > 0 Then
                mnShowCodeCnt += 1
            End If
        Next

        '枠は1つ以上残るように制御
        If mnShowCodeCnt <= 1 Then
            MsgBox("枠データは最低１つは残す必要がありますので削除できません。", 0, "確認メッセージ")
            Exit Sub
        End If

        If statusEtc(genumStatusEtc.eWaku1).Retusu > -1 AndAlso listWaku.Items.Count > 0 Then
            ' The frame code comes from the eWaku1 status's Retusu. Sections W1 to W98 of
            ' HeronZukei.xml are searched for a matching CODE.
            Dim mnWakuNo As Integer = statusEtc(genumStatusEtc.eWaku1).Retusu
            '枠データが複数登録されている場合を想定
            Dim msTitle As String = ""
            Dim mnTitleNo As Integer
            Dim listCnt As Integer = 1
            Do
                If mnWakuNo = Convert.ToInt32(GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "W" & listCnt.ToString(), "CODE")) Then
                    mnTitleNo = listCnt
                    msTitle = GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "W" & listCnt.ToString(), "TITLE")
                    Exit Do
                End If

                listCnt += 1
            Loop While listCnt <= 98

            ' mnTitleNo stays 0 when no section matches, and nothing is deleted.
            If mnTitleNo > 0 Then
                If MsgBox("枠データ「" & msTitle & "」を削除してもよろしいですか？", MsgBoxStyle.YesNo, "確認メッセージ") = MsgBoxResult.Yes Then
                    ' The section is not removed; its TITLE is overwritten with a deletion marker.
                    PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & mnTitleNo.ToString(), "TITLE", "|;DELETE;|")

                    '選択していた項目を削除
                    Dim lngSelectedIndex As Integer = listWaku.SelectedIndex
                    ' After removal the same index is reselected, or the last item if the list got
                    ' shorter. For example, deleting index 2 of 3 items leaves 2 items, so index 1
                    ' is selected.
                    listWaku.Items.RemoveAt(listWaku.SelectedIndex)

                    '選択項目先頭
                    If lngSelectedIndex = -1 Then GoTo focusSetEnd
                    '選択項目の位置を改めて選択
                    If lngSelectedIndex <= listWaku.Items.Count - 1 Then
                        listWaku.SelectedIndex = lngSelectedIndex
                    Else
                        If listWaku.Items.Count > 0 Then
                            listWaku.SelectedIndex = listWaku.Items.Count - 1
                        End If
                    End If
focusSetEnd:

                    'ファイルに書き込み
                    Call SaveXmlFigureShowCode(genumStatusEtc.eWaku1)
                End If
            End If

        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Joins every list item's code with a leading comma, then drops the first character. For
    ''' example, codes 1, 2, -1 give ",1,2,-1" and are stored as "1,2,-1" under SHOWCODE/WAKU. An
    ''' empty list writes nothing.
    ''' </summary>
    Private Function SaveXmlFigureShowCode(ByVal e As genumStatusEtc) As Integer
        Dim msSeq As String = ""

        Dim lngCount As Integer = listWaku.Items.Count - 1
        For lngIndex As Integer = 0 To lngCount
            msSeq = msSeq & "," & CType(listWaku.Items(lngIndex), ClassComboBoxItem).ItemData.ToString()
        Next

        If msSeq <> "" Then
            msSeq = msSeq.Substring(1)

            '設定ファイルに書き込み
            Call PutXmlSetting(gsAppPath & "HeronZukei.xml", "SHOWCODE", "WAKU", msSeq)
        End If

    End Function


#End Region

    Friend Enum genumShowMode As Integer
        eNone
        eZumen
        eZumenGun
        eHyou
        eTitle
        eScale
        eHoui
        eWaku
        eSoukatu
        eEnd
    End Enum

    '印刷状態のビット：gnPrintStatus* と同じ値
    Private Enum emPrintStatus As Byte
        ''' <summary>
        ''' The values are separate bits, so statuses combine with Or and are tested with And. For
        ''' example, TRIANGLE Or WAKU is 17.
        ''' </summary>
        TRIANGLE = 1
        KOUJI = 2
        SCALE = 4
        HOUI = 8
        WAKU = 16
        TITLE = 64
        HEN = 128
    End Enum

    'FormPreview.BranchOperation に渡すキー
    Private Enum emBranchOperateEvent As Integer
        ''' <summary>
        ''' Each value is the key code itself, so a Keys value can be cast to this enum directly.
        ''' </summary>
        OPERATE_PRINT = Keys.P
        OPERATE_PAPER = Keys.Q
        OPERATE_UNDO = Keys.Z
    End Enum

    'FormPreview.BranchOperation に渡す修飾キー
    Private Enum emSetPointEvent As Integer
        ''' <summary>
        ''' Zero means no modifier and equals Keys.None, while the other two are the Control and
        ''' Shift modifier flags.
        ''' </summary>
        SET_NONE_LOCATION = 0
        SET_OPERATE_PRINT = Keys.Control
        SET_OPERATE_PREVIEW = Keys.Shift
    End Enum

    '総括表の３列目（HyouSoukatu.B）の行の種類
    Private Enum genumHyouType As Integer
        ''' <summary>
        ''' These values are compared with the third column of the summary table to tell row kinds
        ''' apart.
        ''' </summary>
        eKouji = 1
        eType_Dakkai = 2
        eSouKei = 3
        eType_Space = 4
    End Enum

    '図面の HyoujiSettei のビット
    Private Enum enumHyoujiSettei As Integer
        ''' <summary>
        ''' page_center is bit 1 of HyoujiSettei and is tested with And, so other bits in the same
        ''' value do not affect it.
        ''' </summary>
        page_center = 1
    End Enum

End Class
