' Fills and edits the area table for the triangle group being edited (gnEditSankakuGunIndex) and
' handles a few input fields on the form. SetGridMenseki writes one row per triangle of the group
' with its three side lengths and a Heron area, then a merged total row whose value is also stored
' in statusHyou. An edit flows from StartEdit, which saves the old cell text in
' msBeofreTextMenseki, to ValidateEdit, which range-checks lengths, to AfterEdit. AfterEdit
' snapshots the shared Hen/Sankaku arrays and counts, rebuilds the group's triangles from the
' edited one onward, and copies later groups back. Any error in AfterEdit jumps to L1, which
' undoes to the last point and restores the old cell text.
Option Strict On

Partial Friend Class FormMakeOperate
    Inherits System.Windows.Forms.Form

    '面積表（gridMenseki）の列
    Private Const cIdxHenNo As Integer = 0
    Private Const cIdxHenLength As Integer = 1
    Private Const cIdxAkaLength As Integer = 2
    Private Const cIdxAoLength As Integer = 3
    ''' <summary>
    ''' The area column is computed from the three length columns and is never editable;
    ''' RowColChange enforces this.
    ''' </summary>
    Private Const cIdxMenseki As Integer = 4
    Private Const cIdxComment1 As Integer = 5

    '-------------------------------------------------------------------------------
    '　機能：入力欄で文字が変化した時生じるイベント
    '　引数：sender    :イベント発生源
    '　　　：e         :イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub txtInputSankakuValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles txtAoMove.TextChanged, txtAkaMove.TextChanged, txtAo.TextChanged, txtAka.TextChanged
        ' Every handler here uses the same pattern: runtime errors are skipped line by line and
        ' the error state is cleared at the end, so no exception leaves the handler.
        On Error Resume Next

        ' Any change in the four fields clears the previous validation message.
        lblInputSankakuValueNG.Text = ""

        ' Only the two offset fields feed inputValue and move the reference point marker; changes
        ' to txtAka/txtAo just clear the message.
        If sender.Equals(txtAkaMove) OrElse sender.Equals(txtAoMove) Then
            inputValue.Akak = ThatsNullNum(txtAkaMove.Text)
            inputValue.Aok = ThatsNullNum(txtAoMove.Text)
            DrawKijunPoint()
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    '-------------------------------------------------------------------------------
    '　機能：入力欄をクリアし、ノーマルモードへ移行する
    '　引数：sender    :イベント発生源
    '　　　：e         :イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub cmdInputSankakuValueCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmdInputSankakuValueCancel.Click
        On Error Resume Next
        '入力欄をクリア
        ShowForm(FormMakeOperate.genumShowMode.eNormal)
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：面積グリッドの内容を、面積テーブルの内容で設定する
    '　引数：なし
    '　戻値：  
    '-------------------------------------------------------------------------------
    Friend Sub SetGridMenseki()
        On Error Resume Next
        '面積（H(height)は高さ）
        Dim i As Integer, L1 As Decimal, H1 As Decimal, L2 As Decimal '辺の長さ(1:境界線、2:赤線、3:青線)
        Dim HeronArea As Decimal, TotleA As Decimal

        With gridMenseki
            ' sankakuCount holds cumulative totals per group, so the difference is this group's
            ' triangle count; one extra row holds the total. With one fixed row, counts 5 and 8
            ' give 3 + 1 + 1 = 5 rows: header, data rows 1–3, total row 4.
            .Rows.Count = sankakuCount(gnEditSankakuGunIndex) - sankakuCount(gnEditSankakuGunIndex - 1) + .Rows.Fixed + 1
            ' Merges are cleared before the total row is merged again, so the range added below is
            ' the only merge.
            .MergedRanges.Clear()
            ' The last row is reserved for the total. j maps a grid row to its global Sankaku
            ' index by adding the triangle count of earlier groups.
            For i = 1 To .Rows.Count - 2
                '行位置と行数(sankakuCount)原点からプラス
                Dim j As Integer = i + sankakuCount(gnEditSankakuGunIndex - 1)
                ' Stops once j passes the group's last triangle.
                If j = sankakuCount(gnEditSankakuGunIndex) + 1 Then
                    Exit For
                End If

                ' The boundary side is measured from the stored endpoints, while the red and blue
                ' sides come from stored lengths. All three are rounded before Heron's formula, so
                ' the area matches the lengths shown.
                L1 = RoundLine(CalcDistance(Sankaku(j).x1, Sankaku(j).y1, Sankaku(j).x2, Sankaku(j).y2))
                H1 = RoundLine(Sankaku(j).Aka) '赤線の長さ
                L2 = RoundLine(Sankaku(j).Ao)  '青線の長さ
                '3辺の長さから求めた、三角形の面積
                HeronArea = RoundArea(CalcHeron(L1, H1, L2))

                .Item(i, cIdxHenNo) = Sankaku(j).Bangou0
                .Item(i, cIdxHenLength) = RoundLineText(L1)
                .Item(i, cIdxAkaLength) = RoundLineText(H1)
                .Item(i, cIdxAoLength) = RoundLineText(L2)
                .Item(i, cIdxMenseki) = RoundAreaText(HeronArea)
                .Item(i, cIdxComment1) = Sankaku(j).Comment1

                ' The total is the sum of the rounded per-row areas, so it equals the sum of the
                ' displayed values.
                TotleA += HeronArea
            Next
            Dim line As Integer = .Rows.Count - 1
            ' Columns 0–3 of the total row are merged so the label spans the number and length
            ' columns.
            Dim cellrange As C1.Win.C1FlexGrid.CellRange = .GetCellRange(line, 0, line, 3)

            .MergedRanges.Add(cellrange)
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom

            .Item(line, cIdxHenNo) = "総面積(㎡)"
            .Item(line, cIdxMenseki) = RoundAreaText(TotleA)
            .Item(line, cIdxComment1) = ""

            statusHyou(gnEditSankakuGunIndex - 1).Menseki = TotleA

            ' The flag is raised only while the current row is moved to the first data row.
            mbInitializing = True
            .Row = 1
            mbInitializing = False
        End With

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    '------------------------------------------------
    '機能：グリッド入力確定イベント
    '　１：グリッド入力確定後に発生するイベントです。各値を更新する必要がある場合はこちらで処理する。
    '引数：sender：
    '　　：e ：
    '戻値：
    '------------------------------------------------
    Private Sub gridMenseki_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
        Handles gridMenseki.AfterEdit
        ' From here on, any runtime error jumps to L1, which rolls the edit back.
        On Error GoTo L1
        'これ以降ロールバック必須

        Dim S_Now As String
        S_Now = ThatsNull(gridMenseki.Item(gridMenseki.Row, gridMenseki.Col))
        '何も無ければ中断
        If S_Now = msBeofreTextMenseki Then
            gbFormResized = False
            Exit Sub
        End If

        ' An undo point is taken before anything is modified; L1 returns to it on failure.
        clsUndo.MakeUndoDataTemp(-1)

        ' Deep copies of the counts, triangles and edges are needed because the delete/re-add
        ' steps below overwrite the live arrays. Triangles after the edited one, and all later
        ' groups, are rebuilt from these copies.
        Dim henCountTemp(UBound(henCount)) As Integer
        For i = 0 To UBound(henCount)
            henCountTemp(i) = henCount(i)
        Next

        Dim sankakuCountTemp(UBound(sankakuCount)) As Integer
        For i = 0 To UBound(sankakuCount)
            sankakuCountTemp(i) = sankakuCount(i)
        Next

        Dim SankakuTemp(0 To UBound(Sankaku)) As ClassSankaku
        For i = 0 To UBound(Sankaku)
            SankakuTemp(i) = New ClassSankaku
            Sankaku(i).Clone(SankakuTemp(i))
        Next
        Dim HenTemp(0 To UBound(Hen)) As gstructureHen
        For i = 0 To UBound(Hen)
            HenTemp(i) = New gstructureHen
            Hen(i).Clone(HenTemp(i))
        Next

        '角点を更新する
        inputValue.Clear()
        Dim ii As Integer = gridMenseki.Row + sankakuCount(gnEditSankakuGunIndex - 1)

        '編集された箇所による分岐
        Select Case gridMenseki.Col
            '三角形の名前
            Case cIdxComment1
                ' A comment edit changes only text, so it records undo and returns without
                ' rebuilding geometry.
                Sankaku(ii).Comment1 = S_Now
                clsUndo.MakeUndoData()
                Exit Sub

            '赤と青
            Case cIdxAkaLength, cIdxAoLength
                ' The edited length is rounded to 5 decimals and written back. The scratch edge
                ' Hen(0) gets the row's boundary length as x2 with y2 = 0, and takes the Pm of
                ' Hen(1).
                gridMenseki.Item(gridMenseki.Row, gridMenseki.Col) = Round(CDbl(ThatsNullNum(S_Now)), 5)

                Hen(0).x2 = ThatsNullNum(gridMenseki.Item(gridMenseki.Row, cIdxHenLength))
                Hen(0).y2 = 0

                Hen(0).Pm = Hen(1).Pm

                ' The edited side takes the new value and the other keeps the triangle's stored
                ' length.
                If gridMenseki.Col = cIdxAkaLength Then
                    inputValue.Aka = ThatsNullNum(S_Now)
                    inputValue.Ao = Sankaku(ii).Ao
                Else
                    inputValue.Aka = Sankaku(ii).Aka
                    inputValue.Ao = ThatsNullNum(S_Now)
                End If

                '辺の長さ
            Case cIdxHenLength

                ' The boundary length is editable only on the first data row (see RowColChange),
                ' so this reaches the else branch below.
                Hen(0).x2 = ThatsNullNum(S_Now)
                Hen(0).y2 = 0

                Hen(0).Pm = Hen(1).Pm

                inputValue.Aka = Sankaku(ii).Aka
                inputValue.Ao = Sankaku(ii).Ao

            ' Number and area columns are not editable; nothing to rebuild.
            Case Else
                Exit Sub
        End Select

        '現在値から全てを入力しなおす
        Dim H As Integer
        Dim X As Integer

        '最初の三角形が変更されたなら
        If gridMenseki.Row > 1 Then
            ' For a row after the first, the triangle is re-added on its base edge: MotoHen plus
            ' the edge count of earlier groups, one less when the blue offset is nonzero. Its own
            ' offsets and comments are kept.
            currentHen = Sankaku(ii).MotoHen + henCount(gnEditSankakuGunIndex - 1)
            inputValue.Akak = Sankaku(ii).Akak
            inputValue.Aok = Sankaku(ii).Aok

            '始点が青線だったら-1
            If (inputValue.Aok <> 0) Then
                currentHen = currentHen - 1
            End If

            inputValue.Comment1 = Sankaku(ii).Comment1
            inputValue.Comment2 = Sankaku(ii).Comment2

            ' Removes the group's triangles from its last one down to ii; counts 8 and ii = 6 give
            ' three deletions.
            For j = sankakuCount(gnEditSankakuGunIndex) To ii Step -1
                SankakuSakujo(False) '現在の三角形を削除する
            Next j

            ' SankakuTuika re-adds the triangle from inputValue; a False result takes the rollback
            ' path.
            If Not SankakuTuika() Then
                GoTo L1
            End If

        Else '１行目なら
            X = 0

            Dim L1temp As Decimal = CalcDistance(Hen(X).x1, Hen(X).y1, Hen(X).x2, Hen(X).y2)
            H = Hen(X).Pm

            ' The first triangle is rebuilt with zero red and blue offsets.
            inputValue.Akak = 0

            inputValue.Aok = 0

            If (inputValue.Aok <> 0) Then
                currentHen = currentHen - 1
            End If

            inputValue.Comment1 = Sankaku(ii).Comment1
            inputValue.Comment2 = Sankaku(ii).Comment2

            ' The first triangle is kept and the others removed; SankakuFirstKousin then updates
            ' it in place from the group's first edge, henCount(previous group) + 1.
            For j = sankakuCount(gnEditSankakuGunIndex) To ii + 1 Step -1
                SankakuSakujo(False)
            Next j

            If Not SankakuFirstKousin(henCount(gnEditSankakuGunIndex - 1) + 1, ii) Then
                GoTo L1
            End If

        End If

        '積み上げる。
        For j = gridMenseki.Row + 1 To gridMenseki.Rows.Count - 2
            ' The remaining triangles are re-added in their original order with their saved
            ' lengths, offsets and comments, so they follow the new geometry of the edited one.
            Dim Index As Integer = j + sankakuCount(gnEditSankakuGunIndex - 1)

            currentHen = SankakuTemp(Index).MotoHen + henCount(gnEditSankakuGunIndex - 1)
            inputValue.Clear()
            inputValue.Comment1 = SankakuTemp(Index).Comment1
            inputValue.Comment2 = SankakuTemp(Index).Comment2
            inputValue.Aka = SankakuTemp(Index).Aka
            inputValue.Ao = SankakuTemp(Index).Ao

            If SankakuTemp(Index).Aok <> 0 Then
                currentHen = currentHen - 1
            End If

            inputValue.Akak = SankakuTemp(Index).Akak
            inputValue.Aok = SankakuTemp(Index).Aok

            If Not SankakuTuika() Then
                GoTo L1
            End If
        Next

        '旧データを再配置する
        For i = gnEditSankakuGunIndex + 1 To sankakuGunCount + 1
            ' The counts of later groups are restored from the snapshot, then edges and triangles
            ' after this group's new end are copied back. Sankaku is first resized to the snapshot
            ' length so every saved triangle has a slot.
            henCount(i) = henCountTemp(i)
            sankakuCount(i) = sankakuCountTemp(i)
        Next
        For i = henCount(gnEditSankakuGunIndex) + 1 To UBound(HenTemp)
            HenTemp(i).Clone(Hen(i))
        Next

        SankakuRedim(SankakuTemp.Length - 1)
        For i = sankakuCount(gnEditSankakuGunIndex) + 1 To UBound(SankakuTemp)
            SankakuTemp(i).Clone(Sankaku(i))
        Next
        CheckMaxPoint(0)

        '三角形の名前をふり直す
        TriangleNameTuke()
        viewScale = 0
        frmMake.RefreshForm()

        '面積計を再計算
        Dim line As Integer
        Dim TotleA As Decimal

        ' Same computation as SetGridMenseki, but only columns 0–4 are rewritten, so the comment
        ' column keeps its text.
        For i = 1 To gridMenseki.Rows.Count - 2
            line = i + sankakuCount(gnEditSankakuGunIndex - 1)
            If line = sankakuCount(gnEditSankakuGunIndex) + 1 Then
                Exit For
            End If
            Dim L1 As Decimal, H1 As Decimal, L2 As Decimal '辺の長さ(1:境界線、2:赤線、3:青線)
            Dim HeronArea As Decimal

            L1 = RoundLine(CalcDistance(Sankaku(line).x1, Sankaku(line).y1, Sankaku(line).x2, Sankaku(line).y2))
            H1 = RoundLine(Sankaku(line).Aka) '赤線の長さ
            L2 = RoundLine(Sankaku(line).Ao) '青線の長さ
            '3辺の長さから求めた、三角形の面積
            HeronArea = RoundArea(CalcHeron(L1, H1, L2))

            With gridMenseki
                .Item(i, 0) = Sankaku(line).Bangou0
                .Item(i, 1) = RoundLineText(L1)
                .Item(i, 2) = RoundLineText(H1)
                .Item(i, 3) = RoundLineText(L2)
                .Item(i, 4) = RoundAreaText(HeronArea)
            End With
            TotleA += HeronArea
        Next
        '状態表を更新
        gridMenseki(gridMenseki.Rows.Count - 1, 4) = RoundAreaText(TotleA)
        ' The new total goes both to the grid's total row and to the group's entry in the status
        ' table.
        statusHyou(gnEditSankakuGunIndex - 1).Menseki = TotleA

        ' Records the completed edit as a new undo step.
        clsUndo.MakeUndoData()

        For i = 0 To UBound(Sankaku)
            SankakuTemp(i) = Nothing
        Next

        gbFormResized = False

        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Exit Sub

' Rollback path: the arrays return to the undo point taken at entry, the current edge moves to the
' group's end, and the form, names and table are rebuilt.
L1:
        clsUndo.UndoLastPoint()
        currentHen = henCount(gnEditSankakuGunIndex)    '現在の辺番号を更新

        frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)
        CheckMaxPoint(0)
        viewScale = 0
        frmMake.RefreshForm()
        '三角形の名前をふり直す
        TriangleNameTuke()
        TriangleNameItiAll()
        HyouSet(HyouKazu)
        gbFormResized = False

        ' e.Row/e.Col give the edited cell, which gets back the text saved in StartEdit.
        gridMenseki(e.Row, e.Col) = msBeofreTextMenseki
        SankakuTemp = Nothing

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    '------------------------------------------------
    '　機能：ＣＴＲＬ＋ＤＥＬ入力で選択行の削除　ＣＴＲＬ＋Ｃでコピー　ＣＴＲＬ＋Ｖで貼り付け
    '　引数：
    '　戻値：
    '------------------------------------------------
    Private Sub gridMenseki_KeyDown(sender As Object, e As KeyEventArgs) Handles gridMenseki.KeyDown
        On Error Resume Next
        ' Clipboard and row-delete keys are handled by HandleGridClipBoard for this grid.
        Call HandleGridClipBoard(TryCast(sender, C1.Win.C1FlexGrid.C1FlexGrid), e, False)
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    '------------------------------------------------
    '機能：選択が移動したら
    '引数：
    '戻値：
    '------------------------------------------------
    Private Sub gridMenseki_RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                    Handles gridMenseki.RowColChange
        On Error Resume Next
        ' The total row is always read-only.
        If gridMenseki.Row = gridMenseki.Rows.Count - 1 Then
            gridMenseki.AllowEditing = False
            gridMenseki.ImeMode = ImeMode.Off

        Else
            Select Case gridMenseki.Col
                ' The number and area columns are display-only.
                Case 0, cIdxMenseki
                    gridMenseki.AllowEditing = False
                    gridMenseki.ImeMode = ImeMode.Off
                Case cIdxHenLength
                    ' The boundary length is editable only on the first data row, the only row
                    ' AfterEdit rebuilds through SankakuFirstKousin.
                    gridMenseki.AllowEditing = (gridMenseki.Row = gridMenseki.Rows.Fixed)
                    gridMenseki.ImeMode = ImeMode.Off
                ' Red and blue lengths are numeric, so IME is off.
                Case 2 To 3
                    gridMenseki.AllowEditing = True
                    gridMenseki.ImeMode = ImeMode.Off
                Case Else
                    gridMenseki.AllowEditing = True
                    ' The comment column takes Japanese text, so IME switches to Hiragana.
                    gridMenseki.ImeMode = ImeMode.Hiragana
            End Select
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    '------------------------------------------------
    '機能：編集が開始されたら
    '各表示を更新
    '引数：
    '戻値：
    '------------------------------------------------
    Private Sub gridMenseki_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gridMenseki.StartEdit
        On Error Resume Next
        ' The saved text is what AfterEdit compares against and what ValidateEdit and L1 restore.
        msBeofreTextMenseki = ThatsNull(gridMenseki.Item(gridMenseki.Row, gridMenseki.Col))
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    '------------------------------------------------
    '機能：編集がバリデートされたら
    '引数：
    '戻値：
    '------------------------------------------------
    Private Sub gridMenseki_ValidateEdit(sender As Object, e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles gridMenseki.ValidateEdit
        On Error Resume Next
        Dim flag As Integer
        Select Case gridMenseki.Col
            ' Only the three length columns are validated; the comment column accepts any text.
            Case cIdxHenLength To cIdxAoLength
                ' The messages give the accepted range as 0.0001 to 1000 with up to 4 decimals.
                ' Bits are tested in order: 1 means not numeric, 4 or 8 means out of
                ' range, 32 means too many decimals, and any other nonzero value gets the generic
                ' message.
                flag = CheckInputValue(1000D, 0.0001D, 4, 4, 3, ThatsNull(gridMenseki.Editor.Text))
                ' On each failure the editor text goes back to the saved value, and e.Cancel keeps
                ' the invalid text from being committed.
                If (flag And 1) = 1 Then
                    MsgBox("数値を入力してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Me.gridMenseki.Editor.Text = msBeofreTextMenseki
                    e.Cancel = True
                ElseIf (flag And 12) > 0 Then
                    MsgBox("0.0001～1000までの数値を入力してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Me.gridMenseki.Editor.Text = msBeofreTextMenseki
                    e.Cancel = True
                ElseIf (flag And 32) = 32 Then
                    MsgBox("小数点以下は4桁まで入力できます。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Me.gridMenseki.Editor.Text = msBeofreTextMenseki
                    e.Cancel = True
                ElseIf flag <> 0 Then
                    MsgBox("数値を入力してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Me.gridMenseki.Editor.Text = msBeofreTextMenseki
                    e.Cancel = True
                End If
        End Select
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    '-------------------------------------------------------------------------------
    '　機能：デバック時の画面サイズ選択
    '-------------------------------------------------------------------------------
    Private Sub cboDebugScreenSize_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cboDebugScreenSize.SelectedIndexChanged
        On Error Resume Next
        ' Each item's text starts with the width and height separated by spaces; "1024 768" sets
        ' width 1024 and height 768. A malformed item's error is skipped and cleared.
        If cboDebugScreenSize.SelectedIndex >= 0 Then
            frmMain.Width = ThatsNullInt(cboDebugScreenSize.SelectedItem.ToString.Split(" "c)(0))
            frmMain.Height = ThatsNullInt(cboDebugScreenSize.SelectedItem.ToString.Split(" "c)(1))
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
End Class
