' Builds triangles for the drawing on frmMake. A new group can start from a base length with two
' side lengths. A triangle can be added on the current edge from typed lengths or from a picked
' vertex. Keys and toolbar buttons are passed on to frmMake. Side lengths go through the shared
' inputValue record into SankakuTuika. Each building path then runs CheckMaxPoint and
' TriangleNameTuke, redraws frmMake, refreshes the table with HyouSet, returns to eNormal mode and
' records an undo step. Edges live in the shared Hen array, and henCount holds cumulative end
' indices per group. Every method runs under On Error Resume Next, so a failing step is skipped
' and the rest still runs.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports C1.C1Excel

Partial Friend Class FormMakeOperate
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles both the red and blue buttons. In eInputStart2 mode it sets up the first group on
    ''' Hen(0) to Hen(3); in any other mode it appends a new group after the existing ones.
    ''' </summary>
    Private Sub cmdInputStartValueRed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdInputStartValueRed.Click, cmdInputStartValueBlue.Click

        On Error Resume Next

        If geShowMode = genumShowMode.eInputStart2 Then
            ' The clicked button only decides the side flag Pm on the baseline edges: 2 for red, 1
            ' for blue.
            If sender.Equals(cmdInputStartValueRed) Then
                Hen(0).Pm = 2
                Hen(1).Pm = 2
            Else
                Hen(0).Pm = 1
                Hen(1).Pm = 1
            End If
            ' The group count is reset to 1, and the typed lengths reach SankakuTuika through
            ' inputValue.
            sankakuGunCount = 1
            inputValue.Clear()
            inputValue.Ao = ThatsNullNum(Me.txtInputStartValueAo.Text)
            inputValue.Aka = ThatsNullNum(Me.txtInputStartValueAka.Text)
            inputValue.Comment1 = ThatsNull(Me.txtInputStartValueOutline.Text)
            SankakuTuika()
            ' Setting henCount(2) to 3 makes Hen(3) the closing edge. It runs from the end of
            ' Hen(2) back to the origin, and SankakuHantei picks its Pm from the start point of
            ' Hen(2).
            henCount(2) = 3
            Hen(3).x1 = Hen(2).x2
            Hen(3).y1 = Hen(2).y2
            Hen(3).x2 = 0
            Hen(3).y2 = 0
            Hen(3).Pm = SankakuHantei(3, Hen(2).x1, Hen(2).y1)
            CheckMaxPoint(0)
            TriangleNameTuke()
            TriangleNameIti(gnEditSankakuGunIndex - 1)
            frmMake.ResizeForm()
            frmMake.RefreshForm()
            HyouSet(HyouKazu)
            SetGridMenseki()
            ShowForm(genumShowMode.eNormal)
            clsUndo.MakeUndoData()
        Else
            ' Before appending, henCount(2) is set from henCountBackup, and the first four edges
            ' are synced with henBackup through Clone.
            henCount(2) = henCountBackup
            For i As Integer = 0 To 3
                henBackup(i).Clone(Hen(i))
            Next
            ' henCount and sankakuCount are cumulative, so the slot for the new group is seeded
            ' one past the previous group's end. For example, if henCount(n) is 10, the new
            ' baseline edge goes into Hen(11).
            sankakuGunCount = sankakuGunCount + 1
            ReDim Preserve sankakuCount(sankakuGunCount + 1)
            ReDim Preserve henCount(sankakuGunCount + 1)
            ReDim Preserve sankakuFile(sankakuGunCount + 1)
            sankakuCount(sankakuGunCount + 1) = sankakuCount(sankakuGunCount) + 1
            henCount(sankakuGunCount + 1) = henCount(sankakuGunCount) + 1
            RedimObjectStatusClass(statusHyou, sankakuGunCount, False)
            RedimObjectStatusClass(statusZumen, sankakuGunCount, False)
            statusHyou(sankakuGunCount).Clear()
            statusZumen(sankakuGunCount).Clear()
            ' The new group is drawn offset by 5 in X and Y from the previous group, with white
            ' fill and style 1. CheckMovePoint is then called with that position.
            statusZumen(sankakuGunCount).X = statusZumen(sankakuGunCount - 1).X + 5
            statusZumen(sankakuGunCount).Y = statusZumen(sankakuGunCount - 1).Y + 5
            statusZumen(sankakuGunCount).IroInner = RGB(&HFF, &HFF, &HFF)
            statusZumen(sankakuGunCount).IroStyle = 1
            CheckMovePoint(statusZumen(sankakuGunCount).X, statusZumen(sankakuGunCount).Y)
            statusZumen(sankakuGunCount).Sonota = ""

            ReDim Preserve Hen(henCount(sankakuGunCount + 1))
            Dim cnt As Integer = henCount(sankakuGunCount + 1)
            ' The baseline runs from the origin along the X axis for the typed base length.
            Hen(cnt - 0).x1 = 0
            Hen(cnt - 0).y1 = 0
            Hen(cnt - 0).x2 = ThatsNullNum(txtInputStartValueTeihen.Text)
            Hen(cnt - 0).y2 = 0
            If sender.Equals(cmdInputStartValueRed) Then
                Hen(cnt - 0).Pm = 2
            Else
                Hen(cnt - 0).Pm = 1
            End If

            Dim wAkaNum As Double
            Dim wAoNum As Double
            inputValue.Clear()
            inputValue.Aka = ThatsNullNum(txtInputStartValueAka.Text)
            inputValue.Ao = ThatsNullNum(txtInputStartValueAo.Text)
            inputValue.Comment1 = ThatsNull(txtInputStartValueOutline.Text)
            wAkaNum = inputValue.Aka
            wAoNum = inputValue.Ao
            ' currentHen and gnEditSankakuGunIndex are pointed at the new baseline and group
            ' before SankakuTuika runs.
            currentHen = cnt
            gnEditSankakuGunIndex = sankakuGunCount + 1
            SankakuTuika()
            ' One more edge slot is then appended. It starts where the previous edge ends and
            ' returns to the origin, and its Pm comes from SankakuHantei using that edge's start
            ' point.
            henCount(sankakuGunCount + 1) += 1
            ReDim Preserve Hen(henCount(sankakuGunCount + 1))
            cnt = henCount(sankakuGunCount + 1)
            Hen(cnt).x1 = Hen(cnt - 1).x2
            Hen(cnt).y1 = Hen(cnt - 1).y2
            Hen(cnt).x2 = 0
            Hen(cnt).y2 = 0
            Hen(cnt).Pm = SankakuHantei(3, Hen(cnt - 1).x1, Hen(cnt - 1).y1)

            ' The argument is the previous group's triangle count plus one, which under the
            ' cumulative scheme is the first triangle index of the new group.
            SankakuDataDelete(sankakuCount(gnEditSankakuGunIndex - 1) + 1)

            CheckMaxPoint(0)
            TriangleNameTuke()
            TriangleNameIti(gnEditSankakuGunIndex - 1)
            frmMake.ResizeForm()
            frmMake.RefreshForm()
            HyouSet(HyouKazu)
            SetGridMenseki()
            ShowForm(genumShowMode.eNormal)
            clsUndo.MakeUndoData()


            ' Moves the group grid to row gnEditSankakuGunIndex - 1, the group just added.
            gridGunList.Row = gnEditSankakuGunIndex - 1
        End If

        ' Clears any error left behind by steps that were skipped.
        If Err.Number Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Validates the triangle input and checks both side lengths against the usable base. It then
    ''' stores them in inputValue and calls SankakuTuika for currentHen. Each failure writes a
    ''' message to lblInputSankakuValueNG and returns before any data changes.
    ''' </summary>
    Private Sub cmdInputSankakuValueOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdInputSankakuValueOK.Click

        On Error Resume Next
        Dim errNum As Integer
        Dim inputAoAka As Decimal
        Dim inputAkaAka As Decimal
        Dim inputHenKyori As Decimal
        Dim lblText As String
        Dim t1 As TextBox
        Dim index As Integer

        Me.lblInputSankakuValueNG.Text = ""
        ' Fields are checked in the order red, red move, blue, blue move, and only the first
        ' failing field is reported. Side lengths go to CheckInputValue with the bounds 1000 and
        ' 0.0001. Move fields are checked only when their box is ticked, with the bounds 1000 and
        ' -1000; otherwise errNum stays 0.
        For i As Integer = 1 To 4
            lblText = ""
            t1 = Nothing
            errNum = 0

            Select Case i
                Case 1
                    t1 = txtAka
                    lblText = Me.lblAka1.Text.Replace("：", "")
                    errNum = CheckInputValue(1000, 0.0001D, 4, 4, 3, t1.Text)
                Case 2
                    t1 = txtAkaMove
                    If chkAkaMove.Checked Then
                        lblText = "赤点の移動距離"
                        errNum = CheckInputValue(1000, -1000, 4, 4, 3, t1.Text)
                    End If
                Case 3
                    t1 = txtAo
                    lblText = Me.lblAo1.Text.Replace("：", "")
                    errNum = CheckInputValue(1000, 0.0001D, 4, 4, 3, t1.Text)
                Case Else
                    t1 = txtAoMove
                    If chkAoMove.Checked Then
                        lblText = "青点の移動距離"
                        errNum = CheckInputValue(1000, -1000, 4, 4, 3, t1.Text)
                    End If
            End Select

            If errNum > 0 Then
                ' Selecting the whole text lets the user type over the bad value at once.
                t1.SelectionStart = 0
                t1.SelectionLength = Len(t1.Text)
                t1.Focus()
                ' Bit 1 means not numeric, bit 4 or 8 means out of range, and bit 0x20
                ' means more than 4 decimals. Any other bit falls back to the numeric message.
                If (errNum And 1) = 1 Then
                    Me.lblInputSankakuValueNG.Text = lblText & "に数値を入力してください。"
                ElseIf (errNum And &HC) > 0 Then
                    Me.lblInputSankakuValueNG.Text = lblText & "に 0.0001～1000までの数値を入力してください。"
                ElseIf (errNum And &H20) = &H20 Then
                    Me.lblInputSankakuValueNG.Text = lblText & "に小数点以下は4桁まで入力できます。"
                Else
                    Me.lblInputSankakuValueNG.Text = lblText & "に数値を入力してください。"
                End If
                Exit Sub
            End If
        Next

        ' The usable base is the current edge's length minus each ticked move distance, and
        ' unticked move boxes are emptied. Example: a 10 edge with red move 3 and blue move 4
        ' leaves 3.
        inputHenKyori = CalcDistance(Hen(currentHen).x2, Hen(currentHen).y2, Hen(currentHen).x1, Hen(currentHen).y1)
        If chkAkaMove.CheckState = CheckState.Checked Then
            inputHenKyori -= ThatsNullNum(txtAkaMove.Text)
        Else
            txtAkaMove.Text = ""
        End If
        If chkAoMove.CheckState = CheckState.Checked Then
            inputHenKyori -= ThatsNullNum(txtAoMove.Text)
        Else
            txtAoMove.Text = ""
        End If

        ' A remainder of zero or less is rejected. The message appears only while this form is
        ' visible, because SetPointToValue also calls this handler.
        If CBool(inputHenKyori > 0) = False Then
            If Me.Visible Then
                Me.lblInputSankakuValueNG.Text = "入力値を確認してください。"
                txtAka.Focus()
            End If
            Exit Sub
        End If

        ' This is the triangle inequality on the usable base: the two sides must add up to more
        ' than it and differ by less than it. With base 3, sides 2 and 2 pass (4 > 3 and 0 < 3).
        ' Sides 5 and 1 fail because their difference of 4 is not below 3.
        inputAoAka = ThatsNullNum(txtAka.Text)
        inputAkaAka = ThatsNullNum(txtAo.Text)
        If CBool(inputAoAka + inputAkaAka > inputHenKyori) = False OrElse CBool(Abs(inputAoAka - inputAkaAka) < inputHenKyori) = False Then
            If Me.Visible Then
                Me.lblInputSankakuValueNG.Text = "入力値を確認してください。"
                txtAka.Focus()
            End If
            Exit Sub
        End If

        inputValue.Clear()
        inputValue.Aka = ThatsNullNum(txtAka.Text)
        inputValue.Akak = ThatsNullNum(txtAkaMove.Text)
        inputValue.Ao = ThatsNullNum(txtAo.Text)
        inputValue.Aok = ThatsNullNum(txtAoMove.Text)
        inputValue.Comment1 = txtOutline.Text
        inputValue.Comment2 = txtComment2.Text


        ' SankakuRedim is called only when the upper bound of Sankaku is below currentHen;
        ' otherwise the existing array is used as it is.
        If Sankaku.Length - 1 < currentHen Then
            SankakuRedim(currentHen)
        End If
        SankakuTuika()
        HyouSet(HyouKazu)
        CheckMaxPoint(0)
        TriangleNameTuke()


        viewScale = 0
        frmMake.RefreshForm()

        ShowForm(genumShowMode.eNormal)

        clsUndo.MakeUndoData()

        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Ticking a move box enables its text field and focuses it if visible. Unticking greys the
    ''' field out and disables it. The text is emptied in both cases, and the markers are redrawn
    ''' afterwards.
    ''' </summary>
    Private Sub chkMove_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAkaMove.CheckStateChanged, chkAoMove.CheckStateChanged

        On Error Resume Next
        Dim chk As System.Windows.Forms.CheckBox
        Dim t1 As System.Windows.Forms.TextBox

        chk = TryCast(sender, System.Windows.Forms.CheckBox)
        t1 = Nothing
        If chk.Equals(chkAkaMove) Then
            t1 = txtAkaMove
        Else
            t1 = txtAoMove
        End If

        If chk.Checked Then
            t1.Enabled = True
            t1.ForeColor = System.Drawing.SystemColors.WindowText
            t1.BackColor = System.Drawing.SystemColors.Window
            t1.Text = ""
            If t1.Visible Then
                t1.Focus()
            End If
        Else
            t1.ForeColor = System.Drawing.SystemColors.ControlDark
            t1.BackColor = System.Drawing.SystemColors.Control
            t1.Text = ""
            t1.Enabled = False
        End If

        Call DrawKijunPoint()

        If Err.Number Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Draws a red and a blue circle on frmMake.picMain where the two sides start on the current
    ''' edge, and shows the usable base in lblTeihen2. The offsets come from inputValue.Akak and
    ''' Aok, not from the text boxes, so the markers show the values last stored there.
    ''' </summary>
    Private Sub DrawKijunPoint()

        On Error Resume Next
        Dim x As Double
        Dim y As Double
        Dim inputHenKyori As Decimal
        Dim inputMove As Decimal

        frmMake.RefreshForm()
        frmMake.BranchOperation(0, 0)

        inputHenKyori = CalcDistance(Hen(currentHen).x2, Hen(currentHen).y2, Hen(currentHen).x1, Hen(currentHen).y1)
        ' A zero-length edge would make the 1 / length fraction below divide by zero, so drawing
        ' stops after the refresh.
        If inputHenKyori = 0 Then
            Exit Sub
        End If

        lblTeihen2.Text = RoundLineText(inputHenKyori - inputValue.Akak - inputValue.Aok)

        Using g As Graphics = Graphics.FromImage(frmMake.picMain.Image)
            '#732
            inputMove = 1 / inputHenKyori * inputValue.Akak

            ' The red point moves from the x2,y2 end toward x1,y1 by Akak divided by the edge
            ' length. Example: with x2 = 0, x1 = 10 and Akak = 2, the fraction is 0.2, so x = 2.
            x = Hen(currentHen).x2 + (Hen(currentHen).x1 - Hen(currentHen).x2) * inputMove
            y = Hen(currentHen).y2 + (Hen(currentHen).y1 - Hen(currentHen).y2) * inputMove

            Using transBrush As Brush = New System.Drawing.SolidBrush(Color.Red)
                ' World coordinates map to the picture as x / viewScale - viewPointCenterX and
                ' viewPointCenterY - y / viewScale, so world Y grows upward on screen.
                ' SetPointToValue applies the reverse mapping.
                DrawCircle(g, transBrush, x / viewScale - viewPointCenterX, viewPointCenterY - y / viewScale, 10)
            End Using


            '#732
            inputMove = 1 / inputHenKyori * inputValue.Aok

            ' The blue point moves from the x1,y1 end back toward x2,y2 by Aok divided by the
            ' length. On the same edge, Aok = 3 gives a fraction of 0.3, so x = 10 - 3 = 7.
            x = Hen(currentHen).x1 - (Hen(currentHen).x1 - Hen(currentHen).x2) * inputMove
            y = Hen(currentHen).y1 - (Hen(currentHen).y1 - Hen(currentHen).y2) * inputMove

            Using transBrush As Brush = New System.Drawing.SolidBrush(Color.Blue)
                DrawCircle(g, transBrush, x / viewScale - viewPointCenterX, viewPointCenterY - y / viewScale, 10)
            End Using

        End Using

        ' The circles were drawn into the picture's image, so picMain has to be invalidated for
        ' them to appear.
        frmMake.picMain.Invalidate()

        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Key presses are handed to frmMake so its shortcuts keep working while this form has focus.
    ''' </summary>
    Private Sub FormMakeOperate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        On Error Resume Next

        frmMake.ProcFormKeyDown(e)

        If Err.Number Then Err.Clear()

    End Sub
    Private Sub FormMakeOperate_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown

        On Error Resume Next

        frmMake.ProcPreviewKeyDown(e)

        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Maps each toolbar button to a frmMake action. Reverse and Delete are sent through
    ''' BranchOperation as the Space and Delete keys.
    ''' </summary>
    Private Sub cmdFunction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFunctionDelete.Click, cmdFunctionFileLoad.Click, _
            cmdFunctionFileNew.Click, cmdFunctionFileSave.Click, cmdFunctionPrint.Click, cmdFunctionReverse.Click, _
            cmdFunctionShowScale.Click, cmdFunctionUndo.Click, cmdFunctionZoomFull.Click

        On Error Resume Next
        Dim flag As Boolean

        If sender.Equals(cmdFunctionReverse) Then
            frmMake.BranchOperation(Keys.Space, 0)
        ElseIf sender.Equals(cmdFunctionDelete) Then
            frmMake.BranchOperation(Keys.Delete, 0)
        ElseIf sender.Equals(cmdFunctionZoomFull) Then
            ' Full zoom turns gbInoutTriangleAutoZoom on just for this call, then restores its
            ' earlier value.
            flag = gbInoutTriangleAutoZoom
            gbInoutTriangleAutoZoom = True
            frmMake.ZoomFull()
            gbInoutTriangleAutoZoom = flag
        ElseIf sender.Equals(cmdFunctionShowScale) Then
            frmMake.ShowScale()
        ElseIf sender.Equals(cmdFunctionFileSave) Then
            frmMake.FileSave()
        ElseIf sender.Equals(cmdFunctionFileLoad) Then
            frmMake.FileLoadNew()
        ElseIf sender.Equals(cmdFunctionFileNew) Then
            frmMake.FileNew()
        ElseIf sender.Equals(cmdFunctionPrint) Then
            frmMake.ShowPreviewForm()
            clsUndo.MakeUndoDataChangeForm()
        ElseIf sender.Equals(cmdFunctionUndo) Then
            frmMake.Undo()
        End If


        If Err.Number Then Err.Clear()

    End Sub

#Region "三角形作成フォームの処理"

    ''' <summary>
    ''' Enters point-pick mode. The typed side lengths are cleared, the drawing is refreshed, and
    ''' DrawPicSelectPoint draws the points that can be picked.
    ''' </summary>
    Private Sub cmdPoint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPoint.Click

        On Error Resume Next

        txtAka.Text = ""
        txtAo.Text = ""
        frmMake.RefreshForm()
        geAddSankaku = genumAddSankaku.ePointMode
        DrawPicSelectPoint()

        If Err.Number Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Takes a picture position and snaps it to the nearest vertex of the current group. It turns
    ''' that vertex into red and blue side lengths and submits them through
    ''' cmdInputSankakuValueOK_Click. It returns False with a message when no vertex is close enough
    ''' or the vertex is an end of the current edge. Otherwise it returns True, even if the OK
    ''' handler then rejects the lengths.
    ''' </summary>
    Friend Function SetPointToValue(ByVal X As Double, ByVal Y As Double) As Boolean

        On Error Resume Next

        Dim YY1 As Double
        Dim XX1 As Double
        Dim decLineCalc As Decimal
        Dim henIndex As Integer

        decLineCalc = 1 / CalcDistance(Hen(currentHen).x2, Hen(currentHen).y2, Hen(currentHen).x1, Hen(currentHen).y1)

        ' Reverses the picture mapping used by DrawKijunPoint, turning picture coordinates back
        ' into world coordinates.
        X = (viewPointCenterX + X) * viewScale
        Y = (viewPointCenterY - Y) * viewScale
        If GetNearestPoint(X, Y, henIndex) = -1 Then
            lblInputSankakuValueNG.Text = "図面から点を選択してください。"
            Return False
        End If

        If Hen(currentHen).x2 = Hen(henIndex).x1 AndAlso Hen(currentHen).y2 = Hen(henIndex).y1 Then
            lblInputSankakuValueNG.Text = "図面から点を選択してください。"
            Return False
        End If
        If Hen(currentHen).x1 = Hen(henIndex).x1 AndAlso Hen(currentHen).y1 = Hen(henIndex).y1 Then
            lblInputSankakuValueNG.Text = "図面から点を選択してください。"
            Return False
        End If

        inputValue.Clear()
        ' The red length is measured from the red start point to the vertex. That start point is
        ' the x2,y2 end moved toward x1,y1 by the red move distance, using the same formula as
        ' DrawKijunPoint. The result is rounded to four decimals, matching the input limit.
        If ThatsNullNum(txtAkaMove.Text) <> 0 Then
            XX1 = Hen(currentHen).x2 + (Hen(currentHen).x1 - Hen(currentHen).x2) * decLineCalc * ThatsNullNum(txtAkaMove.Text)
            YY1 = Hen(currentHen).y2 + (Hen(currentHen).y1 - Hen(currentHen).y2) * decLineCalc * ThatsNullNum(txtAkaMove.Text)
            inputValue.Aka = Round(CalcDistance(XX1, YY1, Hen(henIndex).x1, Hen(henIndex).y1), 4)
        Else
            inputValue.Aka = Round(CalcDistance(Hen(currentHen).x2, Hen(currentHen).y2, Hen(henIndex).x1, Hen(henIndex).y1), 4)
        End If


        ' The blue length mirrors this, measured from the x1,y1 end moved toward x2,y2 by the blue
        ' move distance.
        If ThatsNullNum(txtAoMove.Text) <> 0 Then
            XX1 = Hen(currentHen).x1 - (Hen(currentHen).x1 - Hen(currentHen).x2) * decLineCalc * ThatsNullNum(txtAoMove.Text)
            YY1 = Hen(currentHen).y1 - (Hen(currentHen).y1 - Hen(currentHen).y2) * decLineCalc * ThatsNullNum(txtAoMove.Text)
            inputValue.Ao = Round(CalcDistance(XX1, YY1, Hen(henIndex).x1, Hen(henIndex).y1), 4)
        Else
            inputValue.Ao = Round(CalcDistance(Hen(currentHen).x1, Hen(currentHen).y1, Hen(henIndex).x1, Hen(henIndex).y1), 4)
        End If


        cmdPoint.Enabled = False
        geAddSankaku = genumAddSankaku.eLineMode
        txtAka.Text = inputValue.Aka.ToString
        txtAo.Text = inputValue.Ao.ToString
        cmdPoint.Enabled = True

        ' Picked lengths then go through the same validation and SankakuTuika path as typed ones.
        cmdInputSankakuValueOK_Click(Me, New System.EventArgs)

        If Err.Number Then Err.Clear()

        Return True

    End Function
    ''' <summary>
    ''' Finds the vertex of group gnEditSankakuGunIndex closest to X,Y by checking the start points
    ''' of edges henCount(g - 1) + 1 through henCount(g). The bound starts at 10 * viewScale and is
    ''' compared with squared distances. Because the test is strict, the first of several equal
    ''' candidates wins. Returns the square root of the best squared distance and sets henIndex; if
    ''' nothing is found, returns -1 and leaves henIndex unchanged.
    ''' </summary>
    Private Function GetNearestPoint( _
            ByVal X As Double, _
            ByVal Y As Double, _
            ByRef henIndex As Integer) As Double

        On Error Resume Next

        Dim nearestIndex As Integer = -1
        Dim min As Double

        min = 10 * viewScale
        Dim startHenIndex As Integer = henCount(gnEditSankakuGunIndex - 1) + 1
        Dim endHenIndex As Integer = henCount(gnEditSankakuGunIndex)
        For i As Integer = startHenIndex To endHenIndex
            If min > (Hen(i).x1 - X) ^ 2 + (Hen(i).y1 - Y) ^ 2 Then
                min = (Hen(i).x1 - X) ^ 2 + (Hen(i).y1 - Y) ^ 2
                nearestIndex = i
            End If
        Next

        If nearestIndex > -1 Then
            min = min ^ 0.5
            henIndex = nearestIndex
        Else
            min = -1
        End If

        If Err.Number Then Err.Clear()

        Return min

    End Function

    ''' <summary>
    ''' Enter moves focus through red, red move (when enabled), blue, blue move (when enabled) and
    ''' then the OK button. From the outline box it goes straight to OK. Escape is passed to
    ''' frmMake.BranchOperation.
    ''' </summary>
    Private Sub txtInputSankakuValue_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles txtOutline.PreviewKeyDown, txtAka.PreviewKeyDown, txtAo.PreviewKeyDown, txtAoMove.PreviewKeyDown, txtAkaMove.PreviewKeyDown

        On Error Resume Next

        Select Case e.KeyCode
            Case Keys.Enter
                If sender.Equals(txtAka) Then
                    If txtAkaMove.Enabled Then
                        txtAkaMove.Focus()
                    Else
                        txtAo.Focus()
                    End If
                ElseIf sender.Equals(txtAkaMove) Then
                    txtAo.Focus()
                ElseIf sender.Equals(txtAo) Then
                    If txtAoMove.Enabled Then
                        txtAoMove.Focus()
                    Else
                        cmdInputSankakuValueOK.Focus()
                    End If
                ElseIf sender.Equals(txtAoMove) OrElse sender.Equals(txtOutline) Then
                    cmdInputSankakuValueOK.Focus()
                End If

            Case Keys.Escape
                frmMake.BranchOperation(e.KeyCode, 0)
        End Select


        If Err.Number Then Err.Clear()

    End Sub

#End Region

End Class
