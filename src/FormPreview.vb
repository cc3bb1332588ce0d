''' <summary>
''' Shows a print-preview page and lets the user drag drawing parts on it before printing them. The
''' parts are zumen groups, hyou tables, title lines, the scale, the houi mark, two waku corners and
''' triangle labels. ResizeForm fits picPreview to the paper's shape and sets printPaperScale.
''' ClearScreen then puts a fresh bitmap in place, and RefreshPreview draws every part enabled in
''' gePrintStatus before DrawCircleForMoving adds the handle dots. A left click picks the nearest
''' handle through GetSelectObjectStatus, which records the choice in geSelectObjectKind and
''' gnSelectObjectIndex; mouse moves redraw from the picTemp snapshot, and MouseUp either commits
''' the move or opens the matching panel in frmPreviewOperate. Positions live in the shared
''' statusZumen, statusHyou, statusTitle and statusEtc arrays, and p_PrintPage draws the same arrays
''' onto the printer page.
''' </summary>
Friend Class FormPreview

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Backing field of the AutoRedraw property; it is cleared when a drag starts and set again
    ''' when a drag ends or the form is resized.
    ''' </summary>
    Private mbAutoRedraw As Boolean     '図面を作り直すかどうか
    Private mwDrawWidth As Double


    ''' <summary>
    ''' The MouseDown point in picPreview pixels; every drag offset is measured from here, not from
    ''' the previous MouseMove.
    ''' </summary>
    Private mouseStartX As Integer      'マウス開始座標（Ｘ）
    Private mouseStartY As Integer      'マウス開始座標（Ｙ）
    ''' <summary>
    ''' The last pointer position seen by MouseMove; if it still equals the start point at MouseUp,
    ''' the click counts as a selection and not as a move.
    ''' </summary>
    Private mouseX As Integer           'マウス座標（Ｘ）
    Private mouseY As Integer           'マウス座標（Ｙ）
    Private mouseMoveMode As Integer

    '描画するためのpicture（移動中などに使う）
    Private picTemp As New PictureBox

    '表示チェック(部品を選択中に値を変えるとき使う)
    Private mbZumenVisible As Boolean
    Private mbMensekiVisible As Boolean
    Private mbScaleVisible As Boolean
    Private mbTitleVisible As Boolean
    Private mbHouiVisible As Boolean
    Private mbWakuVisible As Boolean

    'ディレクター処理
    Friend Sub BranchOperation(ByVal KeyCode As Integer, ByVal Shift As Integer)
        ' Runs one command for a key code and a Shift value, where Shift is a Keys modifier value
        ' and not the 1/2/4 count that ProcFormKeyDown builds: Ctrl+P prints, Ctrl+Shift+P opens
        ' preDialog, Ctrl+Q edits the printer setting, S saves and Z undoes; S and Z ignore Shift.
        ' Each failing statement is skipped and the error is cleared at the end.
        On Error Resume Next

        Select Case KeyCode
            Case System.Windows.Forms.Keys.P
                Select Case Shift
                    Case System.Windows.Forms.Keys.Control

                        Dim sPrinter As String
                        Dim sPaper As System.Drawing.Printing.PaperSize
                        Dim bLandscape As Boolean

                        ' Saves the printer name, paper size and orientation before the dialog
                        ' opens, so that any change to prnSetup made while it is open can be
                        ' detected afterwards.
                        sPrinter = prnSetup.PrinterSettings.PrinterName
                        sPaper = prnSetup.PageSettings.PaperSize
                        bLandscape = prnSetup.PageSettings.Landscape

                        prnDialog.UseEXDialog = False
                        If prnDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            ' Only page 1 is requested, because p_PrintPage draws everything on a
                            ' single page and never sets HasMorePages.
                            prnDialog.PrinterSettings.FromPage = 1
                            prnDialog.PrinterSettings.ToPage = 1

                            Dim bChanged As Boolean = False
                            ' Each changed item is appended with a leading "・". For example, a
                            ' changed printer and orientation give "・プリンタ・用紙の向き", and Substring(1)
                            ' in the prompt below turns it into "プリンタ・用紙の向き".
                            Dim sMessage As String = ""

                            'プリンタ、用紙、向きが変わっていたら警告メッセージ出力
                            If sPrinter <> prnSetup.PrinterSettings.PrinterName Then
                                bChanged = True
                                sMessage &= "・プリンタ"
                            End If
                            If sPaper.Height <> prnSetup.PageSettings.PaperSize.Height AndAlso sPaper.Height <> prnSetup.PageSettings.PaperSize.Height Then
                                bChanged = True
                                sMessage &= "・用紙サイズ"
                            End If
                            If bLandscape <> prnSetup.PageSettings.Landscape Then
                                bChanged = True
                                sMessage &= "・用紙の向き"
                            End If

                            ' The preview is laid out again for the new paper before the question
                            ' is asked, so the user sees the new layout when deciding. ResizeForm
                            ' must come first because the later steps use its printPaperScale and
                            ' picPreview size.
                            If bChanged Then

                                'prnSetupの変化をもとに部品を再配置
                                ResizeForm()
                                ResetLocationWaku()
                                ClearScreen()
                                RefreshPreview()
                                DrawCircleForMoving()

                                ' OK clears bChanged so printing goes ahead; Cancel leaves it True
                                ' and nothing is printed.
                                If MsgBox("印刷中に" & sMessage.Substring(1) + "が変更されました。" + vbCrLf + vbCrLf + "印刷を続行しますか？", MsgBoxStyle.OkCancel, EldeBex.Heron3.mdlSankaku.gsMessageboxTitle) = MsgBoxResult.Ok Then
                                    bChanged = False
                                End If
                            End If

                            If bChanged = False Then
                                With p
                                    .DocumentName = "求積ランド文書"
                                    'Mono はプレビュー後の PrintController が残り印刷されないので、標準に戻す
                                    .PrintController = New System.Drawing.Printing.StandardPrintController
                                    .Print()
                                End With
                            End If
                        End If


                    Case System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift
                        ' Ctrl+Shift+P does nothing unless gbStaffMode is set.
                        If gbStaffMode Then
                            preDialog.ShowDialog()
                        End If
                End Select
            Case System.Windows.Forms.Keys.Q
                Select Case Shift
                    Case System.Windows.Forms.Keys.Control
                        ' The dialog starts from the current prnSetup values, and they are written
                        ' back only on OK; Cancel leaves the layout untouched.
                        Using f As New FormDialogPrinterSetting
                            f.PrinterName = prnSetup.PrinterSettings.PrinterName
                            f.PaperSize = prnSetup.PageSettings.PaperSize
                            f.Landscape = prnSetup.PageSettings.Landscape
                            If f.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                                prnSetup.PrinterSettings.PrinterName = f.PrinterName
                                prnSetup.PageSettings.PaperSize = f.PaperSize
                                prnSetup.PageSettings.Landscape = f.Landscape

                                'prnSetupの変化をもとに部品を再配置
                                ResizeForm()
                                ResetLocationWaku()
                                ClearScreen()
                                RefreshPreview()
                                DrawCircleForMoving()

                                ' The undo snapshot is taken after the relayout, so it records the
                                ' positions that fit the new paper.
                                clsUndo.MakeUndoData()
                            End If
                        End Using
                End Select
            Case System.Windows.Forms.Keys.S
                frmMake.FileSave()

            Case System.Windows.Forms.Keys.Z
                ' After Undo restores the data, the triangle names, their label positions, the
                ' tables and the operate panel are rebuilt before redrawing, because
                ' RefreshPreview draws from all of them.
                clsUndo.Undo()
                TriangleNameTuke()
                TriangleNameItiAll()
                HyouSet(HyouKazu)
                frmPreviewOperate.InitForm()
                ClearScreen()
                RefreshPreview()

            Case Else
                ' Any other key code only produces a message naming the code.
                MsgBox("BranchOperation " & KeyCode & "がありません", MsgBoxStyle.OkOnly, EldeBex.Heron3.mdlSankaku.gsMessageboxTitle)

        End Select


        If Err.Number Then Err.Clear()
    End Sub


    Private Sub frmPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Forces landscape when the form loads; an error is reported through ErrorShori and
        ' execution resumes after the failing line.
        On Error GoTo L0

        prnSetup.PageSettings.Landscape = True

L0:
        If Err.Number Then
            ErrorShori("frmPreview-Form_Load")
            Resume Next
        End If

    End Sub

    Private Sub frmPreview_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next

        ' wMargin stays 0 for a normal height. When Height is 0 it becomes 1, so the picture box
        ' gets a height of 1 and not 0.
        Dim wMargin As Integer

        If Height <= 0 Then
            wMargin = Height + 1
        End If

        ' picPreview first fills the whole form; ResizeForm then shrinks and centres it to the
        ' page shape.
        picPreview.SetBounds(0, 0, Width, Height + wMargin)

        ' While gbFormResized is set, resizing only stretches picPreview and skips the relayout
        ' and redraw; ShowMakeForm clears the flag.
        If gbFormResized = False Then
            '表示倍率が変わった時と同じ動き
            AutoRedraw = True

            'フォームのサイズに合わせて拡大率を定義
            ResizeForm()
            'スクリーンクリア
            ClearScreen()
            'スクリーンの再描画
            RefreshPreview()
        End If

        If Err.Number Then Err.Clear()
    End Sub

    Private Sub ResizeForm()
        ' Sizes picPreview to the largest rectangle with the page's aspect ratio that fits the
        ' client area, centres it, and derives printPaperScale from it. Every pixel-to-paper
        ' conversion in this form divides by that scale.
        On Error Resume Next

        'ほぼすべての部品をPreview上でPrintされるサイズに再配置する

        Const cSubObjectHight As Integer = 0

        ' The reserved band above the picture is 0, so the whole client height is available to the
        ' page.
        Dim wSubObjectHeight As Integer
        wSubObjectHeight = cSubObjectHight
        Dim wPicHeight As Integer = Me.ClientRectangle.Height - wSubObjectHeight


        Dim bLandscape As Boolean
        Dim dfLongPageSize As Double = 1
        Dim wPage2WidthMM As Integer
        ' A positive Height minus Width means the PaperSize is defined tall. bLandscape then
        ' follows the Landscape flag. For a paper defined wide or square, the flag is inverted so
        ' that bLandscape still means "shown wider than tall".
        Select Case prnSetup.PageSettings.PaperSize.Height - prnSetup.PageSettings.PaperSize.Width
            Case Is > 0
                bLandscape = prnSetup.PageSettings.Landscape
                ' dfLongPageSize is the short-to-long side ratio. For example, it is 827/1169 ≈
                ' 0.707 when both sides come from an 827 by 1169 paper, in PaperSize's hundredths
                ' of an inch.
                dfLongPageSize = prnSetup.PageSettings.PaperSize.Width / p.DefaultPageSettings.PaperSize.Height

                ' wPage2WidthMM takes whichever paper side runs horizontally on screen, and that
                ' side becomes the reference for the scale.
                If bLandscape Then
                    wPage2WidthMM = prnSetup.PageSettings.PaperSize.Height
                Else
                    wPage2WidthMM = prnSetup.PageSettings.PaperSize.Width
                End If

            Case Else
                bLandscape = Not prnSetup.PageSettings.Landscape
                dfLongPageSize = prnSetup.PageSettings.PaperSize.Height / p.DefaultPageSettings.PaperSize.Width

                If bLandscape Then
                    wPage2WidthMM = prnSetup.PageSettings.PaperSize.Width
                Else
                    'ここでは横方向の長さがプレビューの幅になってしまうべきだ
                    wPage2WidthMM = prnSetup.PageSettings.PaperSize.Height
                End If

        End Select

        Dim nMM As Integer
        ' nMM is the horizontal side times 0.01, which turns hundredths of an inch into inches,
        ' divided by gwConvertPixelToInch; it is truncated to an Integer.
        nMM = wPage2WidthMM * 0.01 / gwConvertPixelToInch


        Dim nWidth As Integer, nHeight As Integer
        ' Portrait display: the width comes from the full height times the ratio. If that fits,
        ' the page is centred horizontally; otherwise it uses the full width and is centred
        ' vertically. For example, a 1000x600 client with ratio 0.707 gives width 424 and a left
        ' edge at (1000-424)/2 = 288.
        If Not bLandscape Then
            nWidth = wPicHeight * dfLongPageSize

            If (Me.ClientRectangle.Width - nWidth) > 0 Then
                nHeight = wPicHeight
                picPreview.SetBounds((Me.ClientRectangle.Width - nWidth) / 2, wSubObjectHeight, nWidth, wPicHeight)
            Else
                nWidth = Me.ClientRectangle.Width
                nHeight = Me.ClientRectangle.Width / dfLongPageSize
                picPreview.SetBounds(0, wSubObjectHeight + ((Me.ClientRectangle.Height - wSubObjectHeight) - nHeight) / 2, Me.ClientRectangle.Width, nHeight)
            End If
        Else
            ' Landscape display: the height comes from the full width times the ratio. For
            ' example, a 1000x600 client with ratio 0.707 wants height 707, which exceeds 600, so
            ' the width becomes 600/0.707 ≈ 848 and the left edge is at 76.
            nHeight = Me.ClientRectangle.Width * dfLongPageSize

            If (wPicHeight - nHeight) > 0 Then
                nWidth = Me.ClientRectangle.Width
                picPreview.SetBounds(0, wSubObjectHeight + ((Me.ClientRectangle.Height - wSubObjectHeight) - nHeight) / 2, nWidth, nHeight)
            Else
                nWidth = wPicHeight / dfLongPageSize
                nHeight = wPicHeight
                picPreview.SetBounds((Me.ClientRectangle.Width - nWidth) / 2, wSubObjectHeight, nWidth, nHeight)
            End If
        End If

        ' printPaperScale is preview pixels per unit of nMM, so a wider preview gives a larger
        ' scale and a smaller paper distance per pixel.
        printPaperScale = CSng(nWidth / nMM)

        ' A non-positive scale is replaced with 1 so the later divisions by printPaperScale do not
        ' flip sign or divide by zero.
        If printPaperScale <= 0 Then printPaperScale = 1

        ' The first time through, the input scale defaults to 200 and the view scale becomes its
        ' reciprocal, 0.005.
        If previewInputScale = 0 Then
            previewInputScale = 200
            previewViewScale = 1 / previewInputScale
        End If

        ' Triangle label positions depend on the new scale, so they are recomputed here.
        TriangleNameItiAll()

        If Err.Number Then
            ErrorShori("frmPreview-ResizeForm")
        End If
    End Sub


    Private Sub FormPreview_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        On Error Resume Next
        ' All key handling for the form goes through ProcFormKeyDown; errors are dropped.
        ProcFormKeyDown(e)
        If Err.Number Then Err.Clear()
    End Sub

    Private Sub FormPreview_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles MyBase.PreviewKeyDown
        '同じキーでフォームの KeyDown（ProcFormKeyDown）も来るので、ここでは処理しない
    End Sub


    Friend Sub ProcFormKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Turns the modifiers into a count, Shift = 1, Ctrl = 2 and Alt = 4, then dispatches only
        ' exact Ctrl (2) or Ctrl+Shift (3) combinations. Anything that includes Alt adds 4 and is
        ' ignored.
        On Error Resume Next

        Dim nKeyCode As Integer
        nKeyCode = e.KeyCode

        Dim inShift As Integer

        If (e.KeyData And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then inShift = inShift + 1
        If (e.KeyData And System.Windows.Forms.Keys.Control) = System.Windows.Forms.Keys.Control OrElse (e.KeyData And System.Windows.Forms.Keys.ControlKey) = System.Windows.Forms.Keys.ControlKey Then inShift = inShift + 2
        If (e.KeyData And System.Windows.Forms.Keys.Alt) = System.Windows.Forms.Keys.Alt Then inShift = inShift + 4

        ' BranchOperation expects Keys modifier values, so the count is translated back into
        ' Keys.Control here.
        If inShift = 2 Then
            Select Case nKeyCode
                Case System.Windows.Forms.Keys.P
                    BranchOperation(System.Windows.Forms.Keys.P, System.Windows.Forms.Keys.Control)
                Case System.Windows.Forms.Keys.Q
                    BranchOperation(System.Windows.Forms.Keys.Q, System.Windows.Forms.Keys.Control)

                Case System.Windows.Forms.Keys.Z
                    BranchOperation(System.Windows.Forms.Keys.Z, System.Windows.Forms.Keys.Control)
            End Select
        End If
        If inShift = 3 Then
            Select Case nKeyCode
                Case System.Windows.Forms.Keys.P
                    ' Control + Shift equals Control Or Shift because the two flags share no bits,
                    ' so this matches the Ctrl+Shift case in BranchOperation.
                    BranchOperation(System.Windows.Forms.Keys.P, System.Windows.Forms.Keys.Control + System.Windows.Forms.Keys.Shift)
            End Select
        End If
        If Err.Number Then Err.Clear()
    End Sub

    Friend Sub ProcPreviewKeyDown(ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        ' Same key mapping as ProcFormKeyDown, read from PreviewKeyDownEventArgs.
        On Error Resume Next
        Dim nKeyCode As Integer
        nKeyCode = e.KeyCode

        Dim inShift As Integer

        If (e.KeyData And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then inShift = inShift + 1
        If (e.KeyData And System.Windows.Forms.Keys.Control) = System.Windows.Forms.Keys.Control OrElse (e.KeyData And System.Windows.Forms.Keys.ControlKey) = System.Windows.Forms.Keys.ControlKey Then inShift = inShift + 2
        If (e.KeyData And System.Windows.Forms.Keys.Alt) = System.Windows.Forms.Keys.Alt Then inShift = inShift + 4

        If inShift = 2 Then
            Select Case nKeyCode
                Case System.Windows.Forms.Keys.P
                    BranchOperation(System.Windows.Forms.Keys.P, System.Windows.Forms.Keys.Control)
                Case System.Windows.Forms.Keys.Q
                    BranchOperation(System.Windows.Forms.Keys.Q, System.Windows.Forms.Keys.Control)

                Case System.Windows.Forms.Keys.Z
                    BranchOperation(System.Windows.Forms.Keys.Z, System.Windows.Forms.Keys.Control)
            End Select
        End If
        If inShift = 3 Then
            Select Case nKeyCode
                Case System.Windows.Forms.Keys.P
                    BranchOperation(System.Windows.Forms.Keys.P, System.Windows.Forms.Keys.Control + System.Windows.Forms.Keys.Shift)
            End Select
        End If
        If Err.Number Then Err.Clear()
    End Sub


    Private Sub picPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPreview.MouseDown
        ' Only the left button starts a selection. GetSelectObjectStatus also sets
        ' gnSelectObjectIndex, which MouseMove and MouseUp read through the shared state.
        On Error Resume Next

        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then

            geSelectObjectKind = GetSelectObjectStatus(e.X, e.Y)
            If geSelectObjectKind = genumSelectObjectKind.eNone Then
                Me.Cursor = System.Windows.Forms.Cursors.Default
            Else

                'Auto Redrawを外す
                AutoRedraw = False

                'Tempにコピー
                If Not picTemp.Image Is Nothing Then
                    picTemp.Image.Dispose()
                End If
                ' The current preview, handles included, is snapshotted into picTemp. Every drag
                ' frame is redrawn on a copy of it, so the previous frame disappears. The old
                ' snapshot is disposed first.
                picTemp.Image = CType(picPreview.Image.Clone(), System.Drawing.Image)

                ' Start and last positions are equal at first, so a click without movement is
                ' recognised at MouseUp.
                mouseStartX = e.X
                mouseStartY = e.Y
                mouseX = mouseStartX
                mouseY = mouseStartY

            End If
        End If


        If Err.Number Then Err.Clear()
    End Sub


    Private Sub picPreview_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreview.MouseHover
        On Error Resume Next


        If Err.Number Then Err.Clear()
    End Sub

    Private Sub picPreview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPreview.MouseMove
        On Error Resume Next

        ' Redraws only while a part is selected and the pointer has actually moved, which skips
        ' repeated events at the same pixel.
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            If geSelectObjectKind = genumSelectObjectKind.eNone Then Exit Sub
            If mouseX <> e.X OrElse mouseY <> e.Y Then
                ' The offset is total movement from the start. DrawMovingPart restores the
                ' original coordinates in preview mode, so each frame applies the whole offset
                ' once. For example, a start of (100,50) and a current point of (110,55) give
                ' (10,5).
                DrawMovingPart(e.X - mouseStartX, e.Y - mouseStartY, True)
                mouseX = e.X
                mouseY = e.Y
            End If
        End If

        If Err.Number Then Err.Clear()
    End Sub

    Private Sub picPreview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPreview.MouseUp
        On Error Resume Next

        ' On release the last MouseMove position is used, not e.X and e.Y, so the committed offset
        ' equals the last one previewed.
        If (e.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            If geSelectObjectKind = genumSelectObjectKind.eNone Then Exit Sub

            If mouseX <> mouseStartX OrElse mouseY <> mouseStartY Then
                ' bPreview False keeps the shifted coordinates, making the move permanent.
                DrawMovingPart(mouseX - mouseStartX, mouseY - mouseStartY, False)

                geSelectObjectKind = genumSelectObjectKind.eNone
                Me.Cursor = System.Windows.Forms.Cursors.Default

                'AutoRedraw
                AutoRedraw = True

                '一時保存用picを廃棄
                picTemp.Image.Dispose()

                ' After committing, label positions are recomputed and the preview rebuilt from
                ' scratch; then font data is refreshed and an undo point is recorded, in that
                ' order.
                TriangleNameItiAll()
                ClearScreen()
                RefreshPreview()
                frmPreviewOperate.SetFontData()
                clsUndo.MakeUndoData()
            Else
                '移動していないとき
                Select Case geSelectObjectKind
                    ' A click without movement opens the panel that matches the part; single
                    ' groups, single tables and titles also select the object in that panel.
                    Case genumSelectObjectKind.eZumen
                        'フォームを表示
                        frmPreviewOperate.SelectForm(FormPreviewOperate.genumShowMode.eZumenGun)
                        frmPreviewOperate.SelectObject()

                    Case genumSelectObjectKind.eAllZumen
                        'フォームを表示
                        frmPreviewOperate.SelectForm(FormPreviewOperate.genumShowMode.eZumen)

                    Case genumSelectObjectKind.eHyou
                        'フォームを表示
                        frmPreviewOperate.SelectForm(FormPreviewOperate.genumShowMode.eSoukatu)
                        frmPreviewOperate.SelectObject()

                    Case genumSelectObjectKind.eAllHyou

                        'フォームを表示
                        frmPreviewOperate.SelectForm(FormPreviewOperate.genumShowMode.eHyou)

                    Case genumSelectObjectKind.eTitle, genumSelectObjectKind.eAllTitle

                        'フォームを表示
                        frmPreviewOperate.SelectForm(FormPreviewOperate.genumShowMode.eTitle)
                        frmPreviewOperate.SelectObject()

                    Case genumSelectObjectKind.eEtc
                        ' statusEtc index 1 is the scale and 2 the houi mark; 3 and 4 are the two
                        ' waku corners, and both open the waku panel.
                        Select Case gnSelectObjectIndex
                            Case 1
                                'スケール
                                frmPreviewOperate.SelectForm(FormPreviewOperate.genumShowMode.eScale)
                            Case 2
                                '方位
                                frmPreviewOperate.SelectForm(FormPreviewOperate.genumShowMode.eHoui)
                            Case 3, 4


                                '枠
                                frmPreviewOperate.SelectForm(FormPreviewOperate.genumShowMode.eWaku)
                        End Select

                End Select

            End If

        End If

        If Err.Number Then Err.Clear()
    End Sub

    Private Sub picPreview_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPreview.MouseWheel
        Exit Sub
    End Sub

    Friend Sub DrawCircleForMoving()
        ' Draws the coloured handle dots over the current preview image for each visible part.
        ' These dots sit at the positions that GetSelectObjectStatus measures the mouse against.
        On Error Resume Next

        Dim i As Integer
        Dim sngCircleSize As Single
        Dim sngCircleSizeSelect As Single
        Dim dRev As Double

        Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)

            ' dRev is the factor DrawCirclePer receives to turn stored positions into image
            ' pixels; it combines gwConvertMmToInch, the image DPI and printPaperScale.
            dRev = 1 * gwConvertMmToInch * gr.DpiX * printPaperScale


            ' Group handles use size 10 and single-part handles size 12, so they can be told
            ' apart.
            sngCircleSize = 10
            sngCircleSizeSelect = 12

            If (gePrintStatus And gnPrintStatusZumen) = gnPrintStatusZumen Then
                dRev = 1 * gwConvertMmToInch * gr.DpiX * printPaperScale

                '全図面
                If sankakuGunCount > 1 Then
                    ' The all-groups handle is placed 10 units right of group 1 on every call, so
                    ' it follows group 1 when that group moves. It is only shown when there is
                    ' more than one group.
                    statusZumen(0).X = statusZumen(1).X + 10
                    statusZumen(0).Y = statusZumen(1).Y
                    Using brsh As System.Drawing.Brush = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(RGB(200, 200, 0)))
                        DrawCirclePer(gr, brsh, statusZumen(0).X, statusZumen(0).Y, sngCircleSize, dRev)
                    End Using
                End If

                '図面
                Using brsh As System.Drawing.Brush = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(RGB(0, 255, 0)))
                    For i = 1 To sankakuGunCount
                        DrawCirclePer(gr, brsh, statusZumen(i).X, statusZumen(i).Y, sngCircleSizeSelect, dRev)
                    Next
                End Using

                '三角文字
                If (gePrintStatus And gnPrintStatusHen) = gnPrintStatusHen Then
                    Using brsh As System.Drawing.Brush = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(RGB(200, 0, 0)))
                        ' Triangle labels are checked up to sankakuCount(sankakuGunCount + 1),
                        ' four slots per triangle, and a dot is drawn only where the slot has
                        ' Bangou text.
                        For i = 1 To sankakuCount(sankakuGunCount + 1)
                            With Sankaku(i)
                                ' Label positions are already in pixels, so they are drawn with
                                ' factor 1 and size 5 and not scaled by dRev.
                                If Len(.Bangou0) > 0 Then DrawCirclePer(gr, brsh, Sankaku(i)(0), Sankaku(i).SLY(0), 5, 1)
                                If Len(.Bangou1) > 0 Then DrawCirclePer(gr, brsh, Sankaku(i)(1), Sankaku(i).SLY(1), 5, 1)
                                If Len(.Bangou2) > 0 Then DrawCirclePer(gr, brsh, Sankaku(i)(2), Sankaku(i).SLY(2), 5, 1)
                                If Len(.Bangou3) > 0 Then DrawCirclePer(gr, brsh, Sankaku(i)(3), Sankaku(i).SLY(3), 5, 1)
                            End With
                        Next
                    End Using
                End If
            End If

            If (gePrintStatus And gnPrintStatusHyou) = gnPrintStatusHyou Then
                statusHyou(0).X = statusHyou(1).X + 10
                statusHyou(0).Y = statusHyou(1).Y

                '全表
                Using brsh As System.Drawing.Brush = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(RGB(200, 0, 200)))
                    DrawCirclePer(gr, brsh, statusHyou(0).X, statusHyou(0).Y, sngCircleSize, dRev)
                End Using

                '表
                Using brsh As System.Drawing.Brush = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(RGB(0, 255, 0)))
                    ' With HyouKazu 0 there is one table per group plus the summary, which gives
                    ' sankakuGunCount + 1 handles. Otherwise table i gets no handle when the next
                    ' table's FromNum is exactly two more; the hit test uses the same rule.
                    If HyouKazu = 0 Then
                        For i = 1 To sankakuGunCount + 1
                            DrawCirclePer(gr, brsh, statusHyou(i).X, statusHyou(i).Y, sngCircleSizeSelect, dRev)
                        Next
                    Else
                        For i = 1 To HyouKazu
                            If statusHyou(i + 1).FromNum <> statusHyou(i).FromNum + 2 Then
                                DrawCirclePer(gr, brsh, statusHyou(i).X, statusHyou(i).Y, sngCircleSizeSelect, dRev)
                            End If
                        Next
                    End If
                End Using

            End If


            ' Both waku corners get their own handle when the waku is shown, so either corner can
            ' be dragged.
            Using brsh As System.Drawing.Brush = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(RGB(0, 255, 0)))
                'スケール
                If (gePrintStatus And gnPrintStatusScale) = gnPrintStatusScale Then
                    DrawCirclePer(gr, brsh, statusEtc(1).X, statusEtc(1).Y, sngCircleSizeSelect, dRev)
                End If

                '方位
                If (gePrintStatus And gnPrintStatusHoui) = gnPrintStatusHoui Then
                    DrawCirclePer(gr, brsh, statusEtc(2).X, statusEtc(2).Y, sngCircleSizeSelect, dRev)
                End If

                '枠
                If (gePrintStatus And gnPrintStatusWaku) = gnPrintStatusWaku Then
                    DrawCirclePer(gr, brsh, statusEtc(3).X, statusEtc(3).Y, sngCircleSizeSelect, dRev)
                End If
                If (gePrintStatus And gnPrintStatusWaku) = gnPrintStatusWaku Then
                    DrawCirclePer(gr, brsh, statusEtc(4).X, statusEtc(4).Y, sngCircleSizeSelect, dRev)
                End If
            End Using

            'タイトル
            If (gePrintStatus And gnPrintStatusTitle) = gnPrintStatusTitle Then
                If titleCount > 0 Then
                    statusTitle(0).X = statusTitle(1).X + 10
                    statusTitle(0).Y = statusTitle(1).Y
                    Using brsh As System.Drawing.Brush = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(RGB(0, 200, 200)))
                        DrawCirclePer(gr, brsh, statusTitle(0).X, statusTitle(0).Y, sngCircleSize, dRev)
                    End Using
                    Using brsh As System.Drawing.Brush = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(RGB(0, 255, 0)))
                        For i = 1 To titleCount
                            DrawCirclePer(gr, brsh, statusTitle(i).X, statusTitle(i).Y, sngCircleSizeSelect, dRev)
                        Next
                    End Using
                End If
            End If

        End Using

        ' Invalidate makes the picture box repaint the changed bitmap.
        picPreview.Invalidate()

        If Err.Number Then Err.Clear()
    End Sub


    Private Sub DrawMovingPart(ByVal X As Single, ByVal Y As Single, ByVal bPreview As Boolean)
        ' Redraws the selected part shifted by a pixel offset. The part's position moves by the
        ' offset converted to paper units and is clamped by CheckMovePoint. When bPreview is True
        ' the original position is put back after drawing, so only the final MouseUp call keeps
        ' the move.
        On Error Resume Next

        Dim wX As Single, wY As Single
        ' Pixels become paper units by multiplying by gwConvertPixelToMm and dividing by
        ' printPaperScale, the same conversion the hit test uses.
        wX = X * gwConvertPixelToMm / printPaperScale
        wY = Y * gwConvertPixelToMm / printPaperScale

        Dim oldMX As Single
        Dim oldMY As Single
        ' The raw pixel offset is kept for triangle labels, whose positions are stored in preview
        ' pixels.
        oldMX = CType(X, Single)
        oldMY = CType(Y, Single)

        ' Every frame starts from a copy of the snapshot taken at MouseDown, so only the part at
        ' its current offset is drawn over it.
        If Not picPreview.Image Is Nothing Then picPreview.Image.Dispose()
        picPreview.Image = CType(picTemp.Image.Clone(), System.Drawing.Image)


        Select Case geSelectObjectKind
            Case genumSelectObjectKind.eNone

            Case genumSelectObjectKind.eEtc
                With statusEtc(gnSelectObjectIndex)
                    Dim wX1 As Single = .X
                    Dim wY1 As Single = .Y
                    .X = .X + wX
                    .Y = .Y + wY
                    Call CheckMovePoint(.X, .Y)

                    Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                        Select Case gnSelectObjectIndex
                            Case Is = 1

                                ' The scale is drawn with the value taken from
                                ' statusHyou(1).Sonota, with mode 2 where RefreshPreview uses 1.
                                DrawPicScale(gr, .X, .Y, ThatsNullNumSingle(statusHyou(1).Sonota), 2, .Angle, genumTargetForm.ePreview)

                            Case Is = 2
                                DrawPicHoui(gr, 2, genumTargetForm.ePreview)

                            Case Is = 3
                                DrawPicWaku(gr, 2, genumTargetForm.ePreview)

                            Case Is = 4
                                DrawPicWaku(gr, 2, genumTargetForm.ePreview)

                        End Select
                        gr.Dispose()
                    End Using
                    ' In preview mode the coordinates are put back so the stored layout is
                    ' unchanged until release.
                    If bPreview Then .X = wX1 : .Y = wY1
                End With

            Case genumSelectObjectKind.eHyou
                '単表
                Dim w表 As ClassHyou
                ' Chooses the table object for the index. With HyouKazu 0 and 3 groups, indices 1
                ' to 3 map to Hyou and index 4 to HyouSoukatu; with HyouKazu set, indices below
                ' HyouKazu map to Hyou and the rest to HyouSoukatu.
                If HyouKazu = 0 Then
                    If gnSelectObjectIndex < sankakuGunCount + 1 Then
                        w表 = Hyou(gnSelectObjectIndex)
                    Else
                        w表 = HyouSoukatu
                    End If
                Else
                    If gnSelectObjectIndex < HyouKazu Then
                        w表 = Hyou(gnSelectObjectIndex)
                    Else
                        w表 = HyouSoukatu
                    End If
                End If

                With statusHyou(gnSelectObjectIndex)
                    Dim wX1 As Single = .X
                    Dim wY1 As Single = .Y
                    .X = .X + wX
                    .Y = .Y + wY
                    Call CheckMovePoint(.X, .Y)

                    Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                        DrawPicHyou(gr, w表, .Retusu, .X, .Y, 15, gnSelectObjectIndex, genumTargetForm.ePreview)
                        gr.Dispose()
                    End Using
                    If bPreview Then .X = wX1 : .Y = wY1
                End With

            Case genumSelectObjectKind.eTitle
                With statusTitle(gnSelectObjectIndex)
                    Dim wX1 As Single = .X
                    Dim wY1 As Single = .Y
                    .X = .X + wX
                    .Y = .Y + wY
                    Call CheckMovePoint(.X, .Y)

                    Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                        DrawPicTitle(gr, 2, gnSelectObjectIndex, genumTargetForm.ePreview)
                        gr.Dispose()
                    End Using
                    If bPreview Then .X = wX1 : .Y = wY1
                End With

            Case genumSelectObjectKind.eZumen
                With statusZumen(gnSelectObjectIndex)
                    Dim wX1 As Single = .X
                    Dim wY1 As Single = .Y
                    .X = .X + wX
                    .Y = .Y + wY
                    Call CheckMovePoint(.X, .Y)

                    Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                        ' The X position is passed negated, the same way p_PrintPage passes it.
                        DrawPicZumen(gr, -.X, .Y, previewViewScale, 2, .Angle, gnSelectObjectIndex, genumTargetForm.ePreview)
                        gr.Dispose()
                    End Using
                    If bPreview Then .X = wX1 : .Y = wY1
                End With

            Case genumSelectObjectKind.eAllHyou

                Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                    Dim nTo As Integer

                    ' When the whole table set moves, every table gets the same offset. With
                    ' HyouKazu 0 the loop ends at statusHyou's upper bound minus one.
                    If HyouKazu = 0 Then
                        nTo = statusHyou.Count - 1 - 1
                    Else
                        nTo = HyouKazu
                    End If

                    For j As Integer = 1 To nTo
                        '単表
                        Dim w表 As ClassHyou
                        If HyouKazu = 0 Then
                            ' Same table choice as for a single table: indices up to
                            ' sankakuGunCount are group tables and later ones the summary.
                            If j <= sankakuGunCount Then
                                w表 = Hyou(j)
                            Else
                                w表 = HyouSoukatu
                            End If
                        Else
                            If j < HyouKazu Then
                                w表 = Hyou(j)
                            Else
                                w表 = HyouSoukatu
                            End If
                        End If

                        With statusHyou(j)
                            Dim wX1 As Single = .X
                            Dim wY1 As Single = .Y
                            .X = .X + wX
                            .Y = .Y + wY
                            Call CheckMovePoint(.X, .Y)

                            DrawPicHyou(gr, w表, .Retusu, .X, .Y, 15, j, genumTargetForm.ePreview)
                            If bPreview Then .X = wX1 : .Y = wY1
                        End With
                    Next
                    gr.Dispose()
                End Using

            Case genumSelectObjectKind.eAllTitle
                Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                    For j As Integer = 1 To titleCount
                        With statusTitle(j)
                            Dim wX1 As Single = .X
                            Dim wY1 As Single = .Y
                            .X = .X + wX
                            .Y = .Y + wY
                            Call CheckMovePoint(.X, .Y)

                            DrawPicTitle(gr, 2, j, genumTargetForm.ePreview)
                            If bPreview Then .X = wX1 : .Y = wY1
                        End With
                    Next
                    gr.Dispose()
                End Using

            Case genumSelectObjectKind.eAllZumen
                Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                    For j As Integer = 1 To sankakuGunCount
                        With statusZumen(j)
                            Dim wX1 As Single = .X
                            Dim wY1 As Single = .Y
                            .X = .X + wX
                            .Y = .Y + wY
                            Call CheckMovePoint(.X, .Y)

                            DrawPicZumen(gr, -.X, .Y, previewViewScale, 2, .Angle, j, genumTargetForm.ePreview)
                            If bPreview Then .X = wX1 : .Y = wY1
                        End With
                    Next
                    gr.Dispose()
                End Using

            Case genumSelectObjectKind.eSankakuMoji
                Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                    Dim r As Integer
                    Dim s As Integer
                    ' The label index was built as triangle*4 + slot. For example, 30 gives r =
                    ' Int(7.5) = 7 and s = 2.
                    r = Int(gnSelectObjectIndex * 0.25)
                    s = gnSelectObjectIndex Mod 4

                    Dim j As Integer
                    ' Finds the group j whose range sankakuCount(j) < r <= sankakuCount(j + 1)
                    ' contains triangle r. For example, with bounds 0, 5, 9 triangle 7 is in group
                    ' 2. If no range matches, the loop ends with j = sankakuGunCount.
                    For j = 1 To sankakuGunCount - 1
                        If sankakuCount(j) < r And r <= sankakuCount(j + 1) Then
                            Exit For
                        End If
                    Next

                    With Sankaku(r)
                        Dim wX1 As Single = Sankaku(r)(s)
                        Dim wY1 As Single = .SLY(s)
                        ' Label coordinates are in preview pixels, so the raw pixel offset is
                        ' added without conversion.
                        Sankaku(r)(s) = Sankaku(r)(s) + oldMX
                        .SLY(s) = .SLY(s) + oldMY

                        DrawPicNamae(gr, j, Int(gnSelectObjectIndex * 0.25), s, genumTargetForm.ePreview)

                        If bPreview Then
                            Sankaku(r)(s) = wX1
                            .SLY(s) = wY1
                        Else
                            ' On commit the label is stored as an angle and a length from its
                            ' anchor (SMX, SMY). The angle is the direction from the anchor to the
                            ' new point: PI is added when the label lies left of the anchor, and a
                            ' vertical line gives ±PI/2, which matches a two-argument arctangent.
                            If .SMX(s) > Sankaku(r)(s) Then
                                .SLT(s) = System.Math.PI + System.Math.Atan((.SMY(s) - .SLY(s)) / (.SMX(s) - Sankaku(r)(s)))
                            ElseIf .SMX(s) < Sankaku(r)(s) Then
                                .SLT(s) = System.Math.Atan((.SMY(s) - .SLY(s)) / (.SMX(s) - Sankaku(r)(s)))
                            Else
                                .SLT(s) = CType(IIf(.SMY(s) < .SLY(s), 1.57079632679496, -1.57079632679496), Single)
                            End If

                            ' The group's rotation is converted from degrees to radians and
                            ' subtracted, so SLT is relative to the unrotated group.
                            .SLT(s) = .SLT(s) - statusZumen(j).Angle / (180 / System.Math.PI)
                            ' The pixel distance is converted to paper units and then by
                            ' previewInputScale * 0.001. For example, 10 paper units at scale 200
                            ' give SLL = 2.
                            .SLL(s) = CalcDistance(.SMX(s), .SMY(s), Sankaku(r)(s), .SLY(s)) * gwConvertPixelToMm / printPaperScale * previewInputScale * 0.001
                        End If
                    End With

                    gr.Dispose()
                End Using

            Case Else
                ' Any unknown kind shows an error message numbered 10.
                MsgBox("エラー" & vbCrLf & _
                       "  図面を別名で保存後、本ソフトを立ち上げなおしてください" _
                       & vbCrLf & vbCrLf & "エラー番号 : " & 10, MsgBoxStyle.OkOnly, gsMessageboxTitle)
        End Select

        If Err.Number Then Err.Clear()
    End Sub


    Friend Sub RefreshPreview()
        ' Draws every part enabled in gePrintStatus onto the existing picPreview image, then the
        ' handles. Callers run ClearScreen first so drawing starts from a blank or background
        ' image; without it, parts would be drawn over the old ones.
        On Error Resume Next

        Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
            Dim i As Integer
            Dim nTo As Integer

            '図面
            If (gePrintStatus And gnPrintStatusZumen) = gnPrintStatusZumen Then
                ' The groups are drawn by a routine that takes the picture box itself and not this
                ' Graphics.
                Call DrawPicSankaku(picPreview, previewViewScale, genumTargetForm.ePreview)
            End If

            '表
            If (gePrintStatus And gnPrintStatusHyou) = gnPrintStatusHyou Then
                ' Tables 1 to nTo come from Hyou and the summary goes in slot nTo + 1. HyouKazu 0
                ' with 3 groups gives Hyou 1 to 3 and the summary at 4; HyouKazu 5 gives Hyou 1 to
                ' 4 and the summary at 5.
                If HyouKazu = 0 Then
                    nTo = sankakuGunCount
                Else
                    nTo = HyouKazu - 1
                End If

                For i = 1 To nTo
                    DrawPicHyou(gr, Hyou(i), statusHyou(i).Retusu, statusHyou(i).X, statusHyou(i).Y, 7, i, genumTargetForm.ePreview)
                Next
                DrawPicHyou(gr, HyouSoukatu, statusHyou(nTo + 1).Retusu, statusHyou(nTo + 1).X, statusHyou(nTo + 1).Y, 7, nTo + 1, genumTargetForm.ePreview)

            End If

            'スケール
            If (gePrintStatus And gnPrintStatusScale) = gnPrintStatusScale Then
                DrawPicScale(gr, statusEtc(1).X, statusEtc(1).Y, previewViewScale, 1, statusEtc(1).Angle, genumTargetForm.ePreview)
            End If

            '方位
            If (gePrintStatus And gnPrintStatusHoui) = gnPrintStatusHoui Then
                DrawPicHoui(gr, 1, genumTargetForm.ePreview)
            End If

            '枠
            If (gePrintStatus And gnPrintStatusWaku) = gnPrintStatusWaku Then
                DrawPicWaku(gr, 1, genumTargetForm.ePreview)
            End If

            'タイトル
            If (gePrintStatus And gnPrintStatusTitle) = gnPrintStatusTitle Then
                DrawPicTitle(gr, 1, 1, genumTargetForm.ePreview)
            End If

            ' Handles are drawn last so they lie on top of every part; DrawCircleForMoving opens
            ' its own Graphics on the same image.
            DrawCircleForMoving()
        End Using

        picPreview.Invalidate()

        If Err.Number Then Err.Clear()
    End Sub


    Friend Function GetSelectObjectStatus(ByVal X As Single, ByVal Y As Single) As genumSelectObjectKind
        '返答値はenumSelectObjectKind
        On Error Resume Next
        Dim i As Integer
        Dim sngMinDistance As Single

        GetSelectObjectStatus = genumSelectObjectKind.eNone

        Dim wMX As Single
        Dim wMY As Single
        ' The mouse point is converted to paper units to match the stored part positions.
        wMX = X * gwConvertPixelToMm / printPaperScale
        wMY = Y * gwConvertPixelToMm / printPaperScale

        Dim oldMX As Single
        Dim oldMY As Single
        oldMX = CType(X, Single)
        oldMY = CType(Y, Single)

        Dim wMargin As Single = 0

        ' The starting threshold is a squared distance of 15. For example, a handle at (50,40) is
        ' hit from (52,41), which gives 4 + 1 = 5, but not from (54,40), which gives 16.
        sngMinDistance = 15

        ' The statusEtc, table, title and group candidates are tested whatever gePrintStatus says;
        ' only triangle labels depend on their print flag.
        For i = 1 To statusEtc.Count - 1
            'スケール表などのエトセトラ類から
            If sngMinDistance > (statusEtc(i).X - wMX) ^ 2 + (statusEtc(i).Y - wMY + wMargin) ^ 2 Then
                gnSelectObjectIndex = i
                sngMinDistance = CType((statusEtc(i).X - wMX) ^ 2 + (statusEtc(i).Y - wMY + wMargin) ^ 2, Single)
                GetSelectObjectStatus = genumSelectObjectKind.eEtc
            End If
        Next i

        If HyouKazu = 0 Then
            For i = 1 To sankakuGunCount + 1
                '次に表
                If sngMinDistance > (statusHyou(i).X - wMX) ^ 2 + (statusHyou(i).Y - wMY) ^ 2 Then
                    gnSelectObjectIndex = i

                    sngMinDistance = CType((statusHyou(i).X - wMX - wMargin) ^ 2 + (statusHyou(i).Y - wMY) ^ 2, Single)
                    GetSelectObjectStatus = genumSelectObjectKind.eHyou
                End If
            Next i
        Else
            For i = 1 To HyouKazu
                '２重化図面なら全表ではなく単表になる可能性あり

                If Not statusHyou(i + 1).FromNum = statusHyou(i).FromNum + 2 Then

                    ' A table that got no handle, because the next FromNum is two more, is also
                    ' left out here, so it cannot be picked.
                    If sngMinDistance > (statusHyou(i).X - wMX - wMargin) ^ 2 + (statusHyou(i).Y - wMY) ^ 2 Then
                        gnSelectObjectIndex = i
                        sngMinDistance = CType((statusHyou(i).X - wMX - wMargin) ^ 2 + (statusHyou(i).Y - wMY) ^ 2, Single)
                        GetSelectObjectStatus = genumSelectObjectKind.eHyou
                    End If
                End If
            Next i
        End If

        'タイトル
        For i = 1 To titleCount
            If sngMinDistance > (statusTitle(i).X - wMX - wMargin) ^ 2 + (statusTitle(i).Y - wMY) ^ 2 Then
                gnSelectObjectIndex = i
                sngMinDistance = CType((statusTitle(i).X - wMX - wMargin) ^ 2 + (statusTitle(i).Y - wMY) ^ 2, Single)
                GetSelectObjectStatus = genumSelectObjectKind.eTitle
            End If
        Next

        '次に図面
        For i = 1 To sankakuGunCount
            If sngMinDistance > (statusZumen(i).X - wMX) ^ 2 + (statusZumen(i).Y - wMY) ^ 2 Then
                gnSelectObjectIndex = i
                sngMinDistance = CType((statusZumen(i).X - wMX) ^ 2 + (statusZumen(i).Y - wMY) ^ 2, Single)
                GetSelectObjectStatus = genumSelectObjectKind.eZumen
            End If
        Next i

        '全表
        If sngMinDistance > (statusHyou(0).X - wMX - wMargin) ^ 2 + (statusHyou(0).Y - wMY) ^ 2 Then
            gnSelectObjectIndex = 0
            sngMinDistance = CType((statusHyou(0).X - wMX - wMargin) ^ 2 + (statusHyou(0).Y - wMY) ^ 2, Single)
            GetSelectObjectStatus = genumSelectObjectKind.eAllHyou
        End If

        '全タイトル
        If sngMinDistance > (statusTitle(0).X - wMX - wMargin) ^ 2 + (statusTitle(0).Y - wMY) ^ 2 Then
            gnSelectObjectIndex = 0
            sngMinDistance = CType((statusTitle(0).X - wMX - wMargin) ^ 2 + (statusTitle(0).Y - wMY) ^ 2, Single)
            GetSelectObjectStatus = genumSelectObjectKind.eAllTitle
        End If

        '全図面
        If sngMinDistance > (statusZumen(0).X - wMX) ^ 2 + (statusZumen(0).Y - wMY) ^ 2 Then
            gnSelectObjectIndex = 0
            sngMinDistance = CType((statusZumen(0).X - wMX) ^ 2 + (statusZumen(0).Y - wMY) ^ 2, Single)
            GetSelectObjectStatus = genumSelectObjectKind.eAllZumen
        End If

        ' Triangle labels are only candidates while labels are printed. Their index is encoded as
        ' i*4 + slot for DrawMovingPart to decode.
        If (gePrintStatus And gnPrintStatusHen) = gnPrintStatusHen Then
            '三角文字

            For i = 1 To Sankaku.Length - 1
                With Sankaku(i)

                    ' Labels are compared in preview pixels, and their squared pixel distance is
                    ' multiplied by gwConvertPixelToMm / printPaperScale before the comparison.
                    If sngMinDistance > ((Sankaku(i)(0) - oldMX) ^ 2 + (.SLY(0) - oldMY) ^ 2) * (gwConvertPixelToMm / printPaperScale) Then
                        gnSelectObjectIndex = i * 4 + 0

                        sngMinDistance = CType(((Sankaku(i)(0) - oldMX) ^ 2 + (.SLY(0) - oldMY) ^ 2) * (gwConvertPixelToMm / printPaperScale), Single)
                        GetSelectObjectStatus = genumSelectObjectKind.eSankakuMoji
                    End If

                    If sngMinDistance > ((Sankaku(i)(1) - oldMX) ^ 2 + (.SLY(1) - oldMY) ^ 2) * (gwConvertPixelToMm / printPaperScale) Then
                        gnSelectObjectIndex = i * 4 + 1
                        sngMinDistance = CType(((Sankaku(i)(1) - oldMX) ^ 2 + (.SLY(1) - oldMY) ^ 2) * (gwConvertPixelToMm / printPaperScale), Single)
                        GetSelectObjectStatus = genumSelectObjectKind.eSankakuMoji
                    End If

                    If sngMinDistance > ((Sankaku(i)(2) - oldMX) ^ 2 + (.SLY(2) - oldMY) ^ 2) * (gwConvertPixelToMm / printPaperScale) Then
                        gnSelectObjectIndex = i * 4 + 2
                        sngMinDistance = CType(((Sankaku(i)(2) - oldMX) ^ 2 + (.SLY(2) - oldMY) ^ 2) * (gwConvertPixelToMm / printPaperScale), Single)
                        GetSelectObjectStatus = genumSelectObjectKind.eSankakuMoji
                    End If

                    If sngMinDistance > ((Sankaku(i)(3) - oldMX) ^ 2 + (.SLY(3) - oldMY) ^ 2) * (gwConvertPixelToMm / printPaperScale) Then
                        gnSelectObjectIndex = i * 4 + 3
                        sngMinDistance = CType(((Sankaku(i)(3) - oldMX) ^ 2 + (.SLY(3) - oldMY) ^ 2) * (gwConvertPixelToMm / printPaperScale), Single)
                        GetSelectObjectStatus = genumSelectObjectKind.eSankakuMoji
                    End If

                End With
            Next
        End If

        ' A selected title line is drawn again at once with mode 2.
        If GetSelectObjectStatus = genumSelectObjectKind.eTitle Then
            Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                DrawPicTitle(gr, 2, gnSelectObjectIndex, genumTargetForm.ePreview)
                gr.Dispose()
            End Using

        End If


        If Err.Number Then Err.Clear()
    End Function


    Friend Sub ClearScreen()
        ' Replaces the preview image with a new blank bitmap, disposing the old one first.
        On Error Resume Next

        If Not picPreview.Image Is Nothing Then
            picPreview.Image.Dispose()
        End If

        ' A zero or negative picture box size would make the Bitmap constructor fail, so the
        ' primary screen size is used in that case to keep a valid image for later drawing.
        If picPreview.Height <= 0 OrElse picPreview.Width <= 0 Then
            picPreview.Image = New Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Else
            picPreview.Image = New Bitmap(picPreview.Width, picPreview.Height)
        End If

        ' A background picture is painted into the bitmap itself, stretched to the client size, so
        ' it also ends up in the picTemp snapshots used while dragging.
        picPreview.BackgroundImage = Nothing
        If imgBackPic.Image Is Nothing Then
            picPreview.BackgroundImageLayout = ImageLayout.None
        Else
            Using gr As Graphics = System.Drawing.Graphics.FromImage(picPreview.Image)
                gr.DrawImage(imgBackPic.Image, 0, 0, picPreview.ClientRectangle.Width, picPreview.ClientRectangle.Height)
            End Using

        End If

        If Err.Number Then Err.Clear()
    End Sub

    Friend Property AutoRedraw() As Boolean
        Get
            AutoRedraw = mbAutoRedraw
        End Get

        Set(ByVal Value As Boolean)
            mbAutoRedraw = Value
        End Set
    End Property


    Private Sub p_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles p.PrintPage
        ' Prints the parts enabled in gePrintStatus on one page, in the same order as
        ' RefreshPreview. The groups use previewInputScale instead of the preview's view scale,
        ' and the scale mark receives previewInputScale * 0.001, for example 0.2 for 200.
        On Error Resume Next
        Dim i As Integer
        Dim nTo As Integer

        ' The printable-area offset is stored in gwPrintHoseiX and gwPrintHoseiY for the drawing
        ' routines during this page only.
        gwPrintHoseiX = CType(prnSetup.PageSettings.PrintableArea.Left * gwConvertInchToMm, Single)
        gwPrintHoseiY = CType(prnSetup.PageSettings.PrintableArea.Top * gwConvertInchToMm, Single)

        '図面
        If (gePrintStatus And gnPrintStatusZumen) = gnPrintStatusZumen Then
            For i = 1 To sankakuGunCount
                ' Triangle labels are drawn for each group right after that group.
                DrawPicZumen(e.Graphics, -statusZumen(i).X, statusZumen(i).Y, previewInputScale, 1, ThatsNullNumSingle(statusZumen(i).Angle), i, genumTargetForm.ePrinter)
                DrawPicNamae(e.Graphics, i, 0, 0, genumTargetForm.ePrinter)
            Next
        End If

        '表
        If (gePrintStatus And gnPrintStatusHyou) = gnPrintStatusHyou Then
            If HyouKazu = 0 Then
                nTo = sankakuGunCount
            Else
                nTo = HyouKazu - 1
            End If

            For i = 1 To nTo
                DrawPicHyou(e.Graphics, Hyou(i), statusHyou(i).Retusu, statusHyou(i).X, statusHyou(i).Y, 7, i, genumTargetForm.ePrinter)
            Next
            DrawPicHyou(e.Graphics, HyouSoukatu, statusHyou(nTo + 1).Retusu, statusHyou(nTo + 1).X, statusHyou(nTo + 1).Y, 7, nTo + 1, genumTargetForm.ePrinter)
        End If

        'スケール
        If (gePrintStatus And gnPrintStatusScale) = gnPrintStatusScale Then
            DrawPicScale(e.Graphics, statusEtc(1).X, statusEtc(1).Y, previewInputScale * 0.001, 1, statusEtc(1).Angle, genumTargetForm.ePrinter)
        End If

        '方位
        If (gePrintStatus And gnPrintStatusHoui) = gnPrintStatusHoui Then
            DrawPicHoui(e.Graphics, 1, genumTargetForm.ePrinter)
        End If

        '枠
        If (gePrintStatus And gnPrintStatusWaku) = gnPrintStatusWaku Then
            DrawPicWaku(e.Graphics, 1, genumTargetForm.ePrinter)
        End If

        'タイトル
        If (gePrintStatus And gnPrintStatusTitle) = gnPrintStatusTitle Then
            DrawPicTitle(e.Graphics, 1, 1, genumTargetForm.ePrinter)
        End If

        ' The offsets are reset afterwards so preview drawing is not shifted. Because errors
        ' resume at the next line, this reset is reached even when drawing fails.
        gwPrintHoseiX = 0
        gwPrintHoseiY = 0

        If Err.Number Then Err.Clear()
    End Sub

    Friend Sub SetLocationInitialObjact(ByVal eShowMode As FormPreviewOperate.genumShowMode)
        'オブジェクトの登録初期を設定する
        'プレビュー初期化後に行われる
        On Error Resume Next
        Dim wros As System.Drawing.SizeF
        Call frmPreview.GetPaperSizeMM(wros)

        Select Case eShowMode
            ' eZumen and eZumenGun both reset every group.
            Case FormPreviewOperate.genumShowMode.eZumen, FormPreviewOperate.genumShowMode.eZumenGun
                SetLocationInitialObjactZumen(wros)

            Case FormPreviewOperate.genumShowMode.eHyou
                SetLocationInitialObjactHyou(wros)
            Case FormPreviewOperate.genumShowMode.eScale
                SetLocationInitialObjactScale(wros)
            Case FormPreviewOperate.genumShowMode.eTitle
                SetLocationInitialObjactTitle(wros)
            Case FormPreviewOperate.genumShowMode.eHoui
                SetLocationInitialObjactHoui(wros)
            Case FormPreviewOperate.genumShowMode.eWaku
                SetLocationInitialObjactWaku(wros)

        End Select

        ClearScreen()
        RefreshPreview()
        frmPreviewOperate.SetFontData()
        clsUndo.MakeUndoData()

        If Err.Number Then Err.Clear()
    End Sub
    Friend Sub SetLocationInitialObjactZumen(ByVal sizePaper As System.Drawing.SizeF)
        '図面の初期位置設定

        On Error Resume Next
        ' Groups cascade from a quarter of the width and half the height, 5 units further per
        ' index; on a 210 by 297 paper, group 2 lands at (62.5, 158.5). With no groups, only
        ' statusZumen(1) is placed, without clamping or label recalculation.
        If sankakuGunCount > 0 Then


            For j As Integer = 1 To sankakuGunCount

                statusZumen(j).X = CType((sizePaper.Width * 0.25) + (5 * j), Single)
                statusZumen(j).Y = CType((sizePaper.Height * 0.5) + (5 * j), Single)


                Call CheckMovePoint(statusZumen(j).X, statusZumen(j).Y)
            Next

            TriangleNameItiAll()
        Else
            '１枚

            statusZumen(1).X = CType((sizePaper.Width * 0.25) + 5, Single)
            statusZumen(1).Y = CType((sizePaper.Height * 0.5) + 5, Single)

        End If

        If Err.Number Then Err.Clear()
    End Sub
    Friend Sub SetLocationInitialObjactHyou(ByVal sizePaper As System.Drawing.SizeF)
        '表の初期位置設定

        On Error Resume Next
        ' Tables step 10 units left and 10 down per index, starting from three quarters of the
        ' width. On a 297-wide paper table 1 is at (212.75, 20) and table 2 at (202.75, 30). The
        ' count is sankakuGunCount + 1 or HyouKazu + 1.
        If HyouKazu = 0 Then

            For i As Integer = 1 To sankakuGunCount + 1
                'ド真ん中より右上です
                statusHyou(i).X = CType(((sizePaper.Width * 0.75) - (10 * i)), Single)
                statusHyou(i).Y = CType((10 + (10 * i)), Single)

                Call CheckMovePoint(statusHyou(i).X, statusHyou(i).Y)
            Next

        Else

            For i As Integer = 1 To HyouKazu + 1
                '２重化表の場合

                'ド真ん中より右上です
                statusHyou(i).X = CType(((sizePaper.Width * 0.75) - (10 * i)), Single)
                statusHyou(i).Y = CType((10 + (10 * i)), Single)

                Call CheckMovePoint(statusHyou(i).X, statusHyou(i).Y)
            Next

        End If


        If Err.Number Then Err.Clear()
    End Sub


    Friend Sub SetLocationInitialObjactScale(ByVal sizePaper As System.Drawing.SizeF)
        'スケールの初期位置設定
        On Error Resume Next

        ' The scale goes to 10% of the width and 85% of the height, without clamping.
        statusEtc(1).X = CType(sizePaper.Width * 0.1, Single)
        statusEtc(1).Y = CType(sizePaper.Height * 0.85, Single)

        If Err.Number Then Err.Clear()
    End Sub
    Friend Sub SetLocationInitialObjactTitle(ByVal sizePaper As System.Drawing.SizeF)
        'タイトルの初期位置設定
        On Error Resume Next

        If titleCount > 0 Then
            statusTitle(1).X = CType(sizePaper.Width * 0.7, Single)
            statusTitle(1).Y = CType(sizePaper.Height * 0.72, Single)

            Using f As New System.Drawing.Font(Font.Name, statusTitle(1).FontSize)

                For i As Integer = 2 To titleCount
                    statusTitle(i).X = statusTitle(i - 1).X
                    statusTitle(i).Y = CType(statusTitle(i - 1).Y + (GetTextHeightMM(statusTitle(i - 1).Sonota, f) * 1.5), Single)

                    Call CheckMovePoint(statusTitle(i).X, statusTitle(i).Y)
                Next

            End Using
        End If


        If Err.Number Then Err.Clear()
    End Sub
    Friend Sub SetLocationInitialObjactHoui(ByVal sizePaper As System.Drawing.SizeF)
        '方位の初期位置設定
        On Error Resume Next

        ' The houi mark goes to 30% of the width and 85% of the height.
        statusEtc(2).X = CType((sizePaper.Width * 0.3), Single)
        statusEtc(2).Y = CType((sizePaper.Height * 0.85), Single)

        If Err.Number Then Err.Clear()
    End Sub

    Friend Sub SetLocationInitialObjactWaku(ByVal sizePaper As System.Drawing.SizeF)
        '枠の初期位置設定
        On Error Resume Next

        ' The two waku corners sit 10 units in from the top-left and from the bottom-right; on 297
        ' by 210 paper the second is at (287, 200).
        statusEtc(3).X = 10
        statusEtc(3).Y = 10

        statusEtc(4).X = sizePaper.Width - 10
        statusEtc(4).Y = sizePaper.Height - 10

        If Err.Number Then Err.Clear()
    End Sub

    Friend Sub SetLocationInitalHen()
        '辺の文字位置を戻す

        On Error Resume Next

        Dim i As Integer
        ' All four label lengths of each triangle are zeroed; TriangleNameItiAll then rebuilds the
        ' label positions from them before the redraw and undo point.
        For i = 1 To Sankaku.Length - 1
            Sankaku(i).SLL(0) = 0
            Sankaku(i).SLL(1) = 0
            Sankaku(i).SLL(2) = 0
            Sankaku(i).SLL(3) = 0
        Next

        '初期化
        Call TriangleNameItiAll()

        ClearScreen()
        RefreshPreview()

        clsUndo.MakeUndoData()

        If Err.Number Then Err.Clear()
    End Sub


    Friend Sub ShowMakeForm()
        ' Switches from the preview to the input forms and hides this form and its operate panel.
        On Error Resume Next

        geShowForm = genumTargetForm.eInput

        ' Clearing gbFormResized lets later Resize events lay out the preview again.
        gbFormResized = False

        Call TriangleNameTuke()
        Call TriangleNameItiAll()
        Call HyouSet(HyouKazu)

        ' The input forms are made visible at 10000,10000, off-screen. They are moved into place
        ' only after their grids and drawing have been refreshed.
        frmMake.SetBounds(10000, 10000, 0, 0, BoundsSpecified.Location)

        frmMakeOperate.SetBounds(10000, 10000, 0, 0, BoundsSpecified.Location)
        frmMake.Visible = True
        frmMakeOperate.Visible = True

        frmMakeOperate.SetGridGunList(False)
        frmMakeOperate.SetGridMenseki()
        frmMakeOperate.gclsResizeObject.Resize(gnObjectSizePer)

        viewScale = 0

        '標準サイズを基準に設定する
        Call CheckMaxPoint(0)

        frmMake.RefreshForm()


        '改めて位置設定
        frmMake.SetBounds(0, frmSwitch.Height, 0, 0, BoundsSpecified.Location)

        ' The operate form is placed at the top, just right of frmMake.
        frmMakeOperate.SetBounds(frmMake.Width, 0, 0, 0, BoundsSpecified.Location)

        'この画面を消す
        Me.Visible = False
        frmPreviewOperate.Visible = False

        frmSwitch.SetCheckButton(genumTargetForm.eInput)

        If Err.Number Then Err.Clear()
    End Sub

    Friend Sub ResetLocationWaku()
        ' Keeps the bottom-right waku corner at the same distance from the paper's bottom-right
        ' edge when the paper changes. statusEtc(4).Sonota holds the paper's "width;height" from
        ' the previous layout.
        On Error Resume Next

        Dim sizePaperMM As SizeF
        Call GetPaperSizeMM(sizePaperMM)

        ' For example, an old paper 210;297 with the corner at (200,287) and a new 297 by 210
        ' paper give X = 297 - (210 - 200) = 287 and Y = 210 - (297 - 287) = 200.
        If ThatsNull(statusEtc(4).Sonota).Length > 0 Then


            Dim sa() As String
            sa = statusEtc(4).Sonota.Split(";"c)
            ' ReDim Preserve guarantees that sa(1) exists even when Sonota has no ";".
            ReDim Preserve sa(1)

            Dim dfX As Double = System.Convert.ToDouble(ThatsNullNum(sa(0)))
            Dim dfY As Double = System.Convert.ToDouble(ThatsNullNum(sa(1)))


            ' The corner moves only when both stored sizes are positive; otherwise it stays put.
            If dfX > 0 AndAlso dfY > 0 Then
                statusEtc(4).X = CType(sizePaperMM.Width - (dfX - statusEtc(4).X), Single)
                statusEtc(4).Y = CType(sizePaperMM.Height - (dfY - statusEtc(4).Y), Single)

            End If

        End If
        ' The current size is always stored, so the next paper change is measured from this paper.
        statusEtc(4).Sonota = sizePaperMM.Width.ToString & ";" & sizePaperMM.Height.ToString

        If Err.Number Then Err.Clear()
    End Sub

    Friend Sub ResetLocationWakuInit()
        ' Stores the current paper size without moving the corner, so later ResetLocationWaku
        ' calls measure from this paper.
        On Error Resume Next
        '枠設定を初期化する

        Dim sizePaperMM As SizeF
        Call GetPaperSizeMM(sizePaperMM)

        ' Written as "width;height", the form that ResetLocationWaku splits.
        statusEtc(4).Sonota = sizePaperMM.Width.ToString & ";" & sizePaperMM.Height.ToString

        If Err.Number Then Err.Clear()
    End Sub

    Friend Sub GetPaperSizeMM(ByRef sizePaper As SizeF)
        ' Returns the paper size through the ByRef argument, scaled by gwConvertInchToMm. Width is
        ' always the horizontal side as printed.
        On Error Resume Next


        '長方形が横長
        If prnSetup.PageSettings.Landscape Then
            ' In landscape the PaperSize sides are swapped so Width is the horizontal extent.
            sizePaper.Width = CType(prnSetup.PageSettings.PaperSize.Height * gwConvertInchToMm, Single)
            sizePaper.Height = CType(prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm, Single)
        Else
            sizePaper.Width = CType(prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm, Single)
            sizePaper.Height = CType(prnSetup.PageSettings.PaperSize.Height * gwConvertInchToMm, Single)
        End If

        If Err.Number Then Err.Clear()
    End Sub


End Class
