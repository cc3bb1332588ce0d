' Code-behind for the operation panel that steps the user through a small state machine of screen
' modes: start menu, entry of the first or an added triangle's three lengths, choice of its
' orientation, edge selection and input of further triangles. ShowForm is the single switch
' between these modes: it shows one set of panels, resets their inputs, resizes the splitter and
' moves focus. The button and text handlers validate the input and write the shared edge arrays
' (Hen, henCount), the view extents and inputValue. They then draw a preview onto frmMake's
' picture and call ShowForm to move to the next mode. Every routine runs under On Error Resume
' Next, so a failing statement is skipped rather than aborting the step.
Imports C1.Win.C1FlexGrid

Partial Friend Class FormMakeOperate
    Inherits System.Windows.Forms.Form

    Private WithEvents cmdSaveSettingFont As System.Windows.Forms.Button

    ''' <summary>
    ''' Switches the panel to the given mode and records it in geShowMode. Asking for eNormal always
    ''' refreshes the group list and area grids and resizes them, even when that mode is already
    ''' showing; for any other mode, a repeat request returns before anything changes. The Boolean
    ''' flags start False and each case raises only the ones it needs, so every panel not named by
    ''' the chosen mode is hidden.
    ''' </summary>
    Friend Sub ShowForm(eShowMode As genumShowMode)
        On Error Resume Next

        If eShowMode = genumShowMode.eNormal Then
            SetGridGunList(False)
            SetGridMenseki()
            ResizeGrid()
        End If
        If geShowMode = eShowMode Then
            Exit Sub
        End If

        Dim bInputStartValue As Boolean = False
        Dim bInputStartValue2 As Boolean = False
        Dim bInputSankakuValue As Boolean = False
        Dim bButton3 As Boolean = False
        Dim bNormal As Boolean = False
        Dim bFunctionButton As Boolean = False
        Dim bEditButton As Boolean = False
        Dim bGrid As Boolean = False
        geShowMode = eShowMode
        Select Case eShowMode
            Case genumShowMode.eStart
                bButton3 = True
                lblHeader.Text = "「求積ランド｣を開始します。ボタンをクリックしてください。"
                cmd3ButtonA.Text = "新規作成"
                cmd3ButtonB.Text = "図面ファイル読込"
                cmd3ButtonC.Text = "終了"
                frmMake.RefreshForm()
            Case genumShowMode.eInputStart
                bInputStartValue = True
                lblHeader.Text = "１つ目の三角形の情報を入力してください。"
                txtInputStartValueTeihen.Text = ""
                txtInputStartValueAka.Text = ""
                txtInputStartValueAo.Text = ""
                txtInputStartValueOutline.Text = ""
            Case genumShowMode.eInputStart2
                bInputStartValue2 = True
                lblHeader.Text = "三角形の向きを選択してください。"
                DrawFirstSankaku()
            Case genumShowMode.eNormal
                bNormal = True
                bFunctionButton = True
                bEditButton = True
                bGrid = True
                lblHeader.Text = "三角形を追加する辺を選択してください。"
                ' Entering the normal screen always resets the add-triangle tool to edge-selection
                ' mode before the drawing is refreshed.
                geAddSankaku = genumAddSankaku.eLineMode
                frmMake.RefreshForm()
                ShowGrid(geShowGridMode)
            Case genumShowMode.eInput
                bInputSankakuValue = True
                bFunctionButton = True
                lblHeader.Text = "追加する三角形の情報を入力してください。"
                ' Shows the length of the currently selected edge, measured from its second point
                ' to its first, as the base of the triangle about to be added.
                lblTeihen2.Text = CalcDistance(Hen(currentHen).x2, Hen(currentHen).y2, Hen(currentHen).x1, Hen(currentHen).y1).ToString
                txtAka.Text = ""
                txtAkaMove.Text = ""
                txtAo.Text = ""
                txtAoMove.Text = ""
                txtOutline.Text = ""
                txtComment2.Text = ""
                chkAkaMove.Checked = False
                chkAoMove.Checked = False
                txtAkaMove.Enabled = False
                txtAoMove.Enabled = False
                DrawKijunPoint()
            Case genumShowMode.eInputAddStart
                bInputStartValue = True
                lblHeader.Text = "追加する三角形の情報を入力してください。"
                txtInputStartValueTeihen.Text = ""
                txtInputStartValueAka.Text = ""
                txtInputStartValueAo.Text = ""
                txtInputStartValueOutline.Text = ""
            Case genumShowMode.eInputAddStart2
                bInputStartValue2 = True
                lblHeader.Text = "三角形の向きを選択してください。"
                DrawFirstSankaku()
        End Select

        panelInputStartValue.Visible = bInputStartValue
        panelInputStartValue2.Visible = bInputStartValue2
        panelInputSankakuValue.Visible = bInputSankakuValue
        panel3Button.Visible = bButton3
        panelNormal.Visible = bNormal
        panelFunctionButton.Visible = bFunctionButton
        panelEditButton.Visible = bEditButton
        panelGrid.Visible = bGrid

        ' Order matters here: panelGrid is brought forward last, so it ends up above
        ' panelEditButton where the two overlap.
        panelEditButton.BringToFront()
        panelGrid.BringToFront()

        Dim splitterDistance As Integer
        ' The first estimate puts the splitter just below cmdFunctionSetting, including its bottom
        ' margin; a negative result (container smaller than the button's bottom edge) falls back
        ' to 100.
        splitterDistance = splitContainerMake.Height - (cmdFunctionSetting.Top + cmdFunctionSetting.Height + cmdFunctionSetting.Margin.Bottom)
        If splitterDistance < 0 Then
            splitterDistance = 100
        End If
        splitContainerMake.SplitterDistance = splitterDistance

        ' This second rule overrides the estimate above whenever the container has a positive
        ' height: keep room for the whole function-button panel plus the splitter bar, but never
        ' go below 100. Example: height 600, panel 120, splitter width 4 gives 476; height 200
        ' gives 76, which is clamped to 100.
        If splitContainerMake.Height <= 0 Then
            'nop
        ElseIf (splitContainerMake.Height - panelFunctionButton.Height - splitContainerMake.SplitterWidth) > 100 Then
            splitContainerMake.SplitterDistance = splitContainerMake.Height - panelFunctionButton.Height - splitContainerMake.SplitterWidth
        Else
            splitContainerMake.SplitterDistance = 100
        End If
        SetPanelGridSize()

        ' The form itself is focused first so that the child control can take focus inside it; in
        ' normal mode focus goes to the drawing form instead and the grid is resized once more
        ' after the layout change.
        Select Case eShowMode
            Case genumShowMode.eStart
                Me.Focus()
                cmd3ButtonA.Focus()
            Case genumShowMode.eInputStart, genumShowMode.eInputAddStart
                Me.Focus()
                txtInputStartValueTeihen.Focus()
            Case genumShowMode.eInputStart2, genumShowMode.eInputAddStart2
                Me.Focus()
                cmdInputStartValueRed.Focus()
            Case genumShowMode.eNormal
                Me.Focus()
                frmMake.Focus()
                ResizeGrid()
            Case genumShowMode.eInput
                Me.Focus()
                txtAka.Focus()
        End Select
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' One handler serves all three buttons of the start menu; the sender is mapped to 1, 2 or 3,
    ''' and clicks are acted on only while the start screen is showing.
    ''' </summary>
    Private Sub cmd3ButtonA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd3ButtonA.Click, cmd3ButtonB.Click, cmd3ButtonC.Click
        On Error Resume Next
        Dim indx As Integer
        If sender.Equals(cmd3ButtonA) Then
            indx = 1
        ElseIf sender.Equals(cmd3ButtonB) Then
            indx = 2
        Else
            indx = 3
        End If
        Select Case geShowMode
            Case genumShowMode.eStart
                Select Case indx
                    Case 1
                        ShowForm(genumShowMode.eInputStart)
                        ' viewScale is reset after ShowForm has already switched to the
                        ' first-triangle input screen.
                        viewScale = 0
                    Case 2
                        frmMake.FileLoadNew()
                    Case 3
                        frmMain.Close()
                End Select
        End Select

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub FormMakeOperate_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        Dim i As Integer
        ' Releases only when no other handler has cancelled the close, and not while the main
        ' window still asks before closing (it closes this form itself on Yes).
        If e.Cancel = False AndAlso e.CloseReason <> CloseReason.MdiFormClosing Then
            ' Drops this form's references to the numeric-input helpers created in Load; slots
            ' that were never filled are left alone.
            For i = 0 To clsTextBoxNumeric.Length - 1
                If clsTextBoxNumeric(i) Is Nothing = False Then
                    clsTextBoxNumeric(i) = Nothing
                End If
            Next i
            gclsResizeObject.Dispose()
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub FormOperate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' The resize helper is initialised before the panels' AutoSize flags are set and before
        ' any grids are filled.
        gclsResizeObject.Init(Me)
        gclsResizeObject.InitImageList(imageListOperate)

        panelInputStartValue.AutoSize = True
        panelInputStartValue2.AutoSize = True
        panelInputSankakuValue.AutoSize = True
        panel3Button.AutoSize = True
        panelNormal.AutoSize = True
        panelGrid.AutoSize = False
        panelGridSelecter.AutoSize = True
        panelMenseki.AutoSize = False
        panelGunList.AutoSize = False
        panelSetting.AutoSize = False
        panelFont.AutoSize = True
        panelZumen.AutoSize = True
        PanelZoom.AutoSize = True

        InitConboZumenName(cboZumenName)

        cboFontName.Items.Clear()
        Dim objInstalledFontCollection As New System.Drawing.Text.InstalledFontCollection()
        Dim objFontFamili() As System.Drawing.FontFamily = objInstalledFontCollection.Families
        Dim i As Integer = 0
        ' The font combo lists the family name of every font installed on the machine, in the
        ' order the collection returns them.
        For Each objFont As System.Drawing.FontFamily In objFontFamili
            cboFontName.Items.Add(objFont.Name)
        Next

        Dim txtInputNum As TextBox
        Dim blnNoMinus As Boolean
        ' Slots 0 to 6 each get a numeric-input helper bound to one text box; slots 7 and 8 match
        ' no box and stay empty. The last flag is True only for the two move boxes (red and blue).
        For i = 0 To 8
            Select Case i
                Case 0 : txtInputNum = txtInputStartValueTeihen : blnNoMinus = False   '底辺
                Case 1 : txtInputNum = txtInputStartValueAka : blnNoMinus = False   '赤
                Case 2 : txtInputNum = txtInputStartValueAo : blnNoMinus = False   '青
                Case 3 : txtInputNum = txtAka : blnNoMinus = False   '線幅(赤)
                Case 4 : txtInputNum = txtAkaMove : blnNoMinus = True   '移動(赤)
                Case 5 : txtInputNum = txtAo : blnNoMinus = False   '線幅(青)
                Case 6 : txtInputNum = txtAoMove : blnNoMinus = True   '移動(青)
                Case Else : txtInputNum = Nothing
            End Select
            If txtInputNum Is Nothing Then
                '何もしない。
            Else
                clsTextBoxNumeric(i) = New classHandleTextBoxNumeric
                clsTextBoxNumeric(i).InitTextBox(txtInputNum, 4, 4, blnNoMinus)
            End If
        Next i

        With gridGunList
            ' The group list starts with only its header row; data rows are added elsewhere.
            .Rows.Count = 1                                           '表示する行数。
            .Rows.Fixed = 1
            .Cols.Count = 5                                           ' 列の定価
            .Cols.Fixed = 0                                             ' 固定列

            ' セルにデータを設定する
            '（行番号を指定するときは,列番号を同時に設定する必要がある）
            .Item(0, 0) = "ファイル名"
            .Item(0, 1) = "名称"
            .Item(0, 2) = "面積"
            .Item(0, 3) = "三角形の数"
            .Item(0, 4) = "増減"

            '列幅とセル配置
            .Cols(0).Visible = False
            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            ' 固定行（0行目）の文字の位置
            .Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            ' 固定行（0行目）のフィックスセル（左端の行番号表示行）の文字の位置
            .Rows(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        End With

        With gridMenseki
            .Item(0, 0) = "No."
            .Item(0, 1) = "斜辺ａ"
            .Item(0, 2) = "斜辺ｂ"
            .Item(0, 3) = "斜辺ｃ"
            .Item(0, 4) = "面積"
            .Item(0, 5) = "摘要"


            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(5).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            ' 固定行（0行目）の文字の位置
            .Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            ' 固定行（0行目）のフィックスセル（左端の行番号表示行）の文字の位置
            .Rows(0).TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        End With

        ' The debug screen-size selector is shown only in staff mode.
        cboDebugScreenSize.Visible = gbStaffMode

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Validates the base and the two side lengths of the first triangle, stopping at the first bad
    ''' field. It then checks that the three lengths can form a triangle, seeds the first edges and
    ''' the view extents, draws a preview of both possible orientations and moves on to the
    ''' orientation-choice step.
    ''' </summary>
    Private Sub cmdInputStartValueOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInputStartValueOK.Click
        On Error Resume Next

        Dim d1 As Double
        Dim d2 As Double
        Dim d3 As Double

        Dim txtInputStartValue As TextBox
        Dim lblInputStartValueTitle As String = ""

        lblInputStartValueNG.Text = ""

        For i = 1 To 3
            Select Case i
                Case 1 : txtInputStartValue = txtInputStartValueTeihen : lblInputStartValueTitle = lblInputStartValueTitleTeihen.Text
                Case 2 : txtInputStartValue = txtInputStartValueAka : lblInputStartValueTitle = lblInputStartValueTitleAka.Text
                Case Else : txtInputStartValue = txtInputStartValueAo : lblInputStartValueTitle = lblInputStartValueTitleAo.Text
            End Select
            Dim lngRet As Integer
            ' Only a result above 1 counts as an error. The bits are then tested in a fixed order:
            ' bit 1 (not a number) wins over bits 4 or 8 (outside 0.0001 to 1000), which win over
            ' bit 32 (more than four decimals). Any other combination falls back to the generic
            ' message.
            lngRet = CheckInputValue(1000, 0.0001D, 4, 4, 3, txtInputStartValue.Text)
            If lngRet > 1 Then
                ' The bad field's whole text is selected and focused so that the next keystroke
                ' replaces it.
                txtInputStartValue.SelectionStart = 0
                txtInputStartValue.SelectionLength = Len(txtInputStartValue.Text)
                txtInputStartValue.Focus()
                If (lngRet And 1) = 1 Then
                    lblInputStartValueNG.Text = lblInputStartValueTitle & "に数値を入力してください。"

                Else
                    If (lngRet And 12) > 0 Then
                        lblInputStartValueNG.Text = lblInputStartValueTitle & "に 0.0001～1000までの数値を入力してください。"
                    Else
                        If (lngRet And 32) = 32 Then
                            lblInputStartValueNG.Text = lblInputStartValueTitle & "に小数点以下は" & "4" & "桁まで入力できます。"
                        Else
                            lblInputStartValueNG.Text = lblInputStartValueTitle & "に数値を入力してください。"
                        End If
                    End If
                End If
                Exit Sub
            End If
        Next i

        'もう一度入力ボックスのチェックをやっても良いが・・・・
        d3 = ThatsNullNum(txtInputStartValueTeihen.Text)
        d2 = ThatsNullNum(txtInputStartValueAka.Text)
        d1 = ThatsNullNum(txtInputStartValueAo.Text)
        ' Triangle inequality on base d3 and sides d2 (red box) and d1 (blue box). Example: base 5
        ' with sides 3 and 4 passes (7 > 5, 1 < 5); base 5 with sides 2 and 3 fails because 5 <=
        ' 5. The message is shown only while this form is visible.
        If d2 + d1 <= d3 OrElse Math.Abs(d2 - d1) >= d3 Then
            If Me.Visible Then
                lblInputStartValueNG.Text = "三角が作成できません。入力値を確認してください。"
            End If

        Else
            ' Edges 0 and 1 both end at (d3, 0), so the base runs along the x axis, and the view
            ' extents start as exactly that segment.
            Hen(0).x2 = d3
            Hen(0).y2 = 0
            Hen(1).x2 = d3
            Hen(1).y2 = 0
            pointXMin = 0
            pointXMax = d3
            pointYMin = 0
            pointYMax = 0

            currentHen = 1
            inputValue.Clear()
            ' Note the cross-assignment: inputValue.Aka takes the blue box's value and
            ' inputValue.Ao the red box's. Below they are used as the apex's y and x coordinates.
            inputValue.Aka = ThatsNullNum(txtInputStartValueAo.Text)
            inputValue.Akak = 0
            inputValue.Ao = ThatsNullNum(txtInputStartValueAka.Text)
            inputValue.Aok = 0

            If Sankaku.Length - 1 < currentHen Then
                SankakuRedim(currentHen)
            End If
            With frmMake
                .ClearScreen()

                ' Edge 2 is filled as a temporary edge that holds both mirrored apex positions,
                ' (Ao, +Aka) and (Ao, -Aka). henCount(2) is raised to 3 only while CheckMaxPoint
                ' and ResizeForm run, so the view extents cover both apexes, and it is restored
                ' right after.
                Hen(2).x1 = inputValue.Ao '底辺考える
                Hen(2).y1 = inputValue.Aka
                Hen(2).y2 = -inputValue.Aka
                Dim henCount_temp As Integer = henCount(2)
                henCount(2) = 3
                gnEditSankakuGunIndex = 2
                CheckMaxPoint(0)
                .ResizeForm()
                henCount(2) = henCount_temp

                Using objGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(frmMake.picMain.Image)
                    Using myPen As New System.Drawing.Pen(System.Drawing.Color.Black, gwLineWidth)
                        ' World coordinates become picture coordinates as x / viewScale -
                        ' viewPointCenterX and viewPointCenterY - y / viewScale, so y grows upward
                        ' on screen. Example: viewScale 0.01 and x = 3 give 300 -
                        ' viewPointCenterX.
                        DrawLine(objGraphics, myPen, Hen(1).x1 / viewScale - viewPointCenterX, _
                                viewPointCenterY - Hen(1).y1 / viewScale, Hen(1).x2 / viewScale - viewPointCenterX, _
                                viewPointCenterY - Hen(1).y2 / viewScale)
                        myPen.Dispose()
                    End Using
                    ' Red outlines the orientation with the apex above the base, at y = +Aka.
                    Using myPen As New System.Drawing.Pen(System.Drawing.Color.Red, gwLineWidth)
                        DrawLine(objGraphics, myPen, Hen(1).x1 / viewScale - viewPointCenterX, _
                                viewPointCenterY - Hen(1).y1 / viewScale, inputValue.Ao / viewScale - viewPointCenterX, _
                                viewPointCenterY - inputValue.Aka / viewScale)
                        DrawLine(objGraphics, myPen, inputValue.Ao / viewScale - viewPointCenterX, _
                                viewPointCenterY - inputValue.Aka / viewScale, Hen(1).x2 / viewScale - viewPointCenterX, _
                                viewPointCenterY - Hen(1).y2 / viewScale)
                        myPen.Dispose()
                    End Using

                    ' Blue outlines the mirrored orientation with the apex below the base; only
                    ' the sign in front of inputValue.Aka differs from the red lines.
                    Using myPen As New System.Drawing.Pen(System.Drawing.Color.Blue, gwLineWidth)
                        DrawLine(objGraphics, myPen, Hen(1).x1 / viewScale - viewPointCenterX, _
                                viewPointCenterY - Hen(1).y1 / viewScale, inputValue.Ao / viewScale - viewPointCenterX, _
                                viewPointCenterY + inputValue.Aka / viewScale)
                        DrawLine(objGraphics, myPen, inputValue.Ao / viewScale - viewPointCenterX, _
                                viewPointCenterY + inputValue.Aka / viewScale, Hen(1).x2 / viewScale - viewPointCenterX, _
                                viewPointCenterY - Hen(1).y2 / viewScale)
                        myPen.Dispose()
                    End Using
                    objGraphics.Dispose()
                End Using
            End With
            ' The next step is chosen by whether the current input belongs to an added triangle or
            ' to the first triangle of a new drawing.
            If geShowMode = genumShowMode.eInputAddStart Then
                ShowForm(genumShowMode.eInputAddStart2)
            Else
                ShowForm(genumShowMode.eInputStart2)
            End If

            If Err.Number <> 0 Then Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Leaves triangle input. In add mode, the edge count and edges 0 to 3 are restored from the
    ''' backups before returning to the normal screen; otherwise the user goes back to the start
    ''' menu.
    ''' </summary>
    Private Sub cmdInputStartValueCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInputStartValueCancel.Click
        On Error Resume Next

        If geShowMode = genumShowMode.eInputAddStart Then
            '入力中に書き換えた図面１の辺を元に戻す
            henCount(2) = henCountBackup
            For i As Integer = 0 To 3
                henBackup(i).Clone(Hen(i))
            Next
            ShowForm(genumShowMode.eNormal)
        Else
            ShowForm(genumShowMode.eStart)
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Enter steps focus through base, red and blue, then to the OK button; the key is read in
    ''' PreviewKeyDown so it is seen before the text box handles it.
    ''' </summary>
    Private Sub txtInputStartValue_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles txtInputStartValueTeihen.PreviewKeyDown, txtInputStartValueAo.PreviewKeyDown, txtInputStartValueAka.PreviewKeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                If sender.Equals(txtInputStartValueTeihen) Then
                    txtInputStartValueAka.Focus()
                ElseIf sender.Equals(txtInputStartValueAka) Then
                    txtInputStartValueAo.Focus()
                ElseIf sender.Equals(txtInputStartValueAo) Then
                    cmdInputStartValueOK.Focus()
                ElseIf sender.Equals(txtOutline) Then
                    cmdInputStartValueOK.Focus()
                End If
        End Select

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Every edit in any of the three boxes clears the last error and redraws the preview triangle,
    ''' so the drawing follows the typed values.
    ''' </summary>
    Private Sub txtInputStartValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInputStartValueTeihen.TextChanged, txtInputStartValueAo.TextChanged, txtInputStartValueAka.TextChanged
        On Error Resume Next

        lblInputStartValueNG.Text = ""  'エラー表示を消す

        DrawFirstSankaku()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

End Class
