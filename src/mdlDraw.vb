' Renders a drawing's parts onto a GDI+ Graphics for three targets: the input screen, the print
' preview and the printer. Each DrawPic routine takes its style from the shared status arrays,
' picks a coordinate zoom, line width and font zoom from genumTargetForm, and passes geometry
' through the *Per helpers, which multiply coordinates by that zoom before calling Graphics.
' Preview turns millimetres into device pixels via DpiX and printPaperScale, while the printer
' switches the page unit to millimetres and shifts output by gwPrintHoseiX/Y. The DrawLine helpers
' share the last end point through mwLineBeforeX2/Y2, so a one-point call continues from the
' previous segment.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Friend Module mdlDraw

    'PDF用
    Friend gwPrintHoseiX As Single
    ''' <summary>
    ''' Offsets used only on printer output. Every routine ends up shifting the drawing by minus
    ''' these values: most subtract them from positions, while DrawPicZumen adds X and subtracts Y
    ''' because its points are computed as value minus X and Y minus value.
    ''' </summary>
    Friend gwPrintHoseiY As Single

    ''' <summary>
    ''' Multiplying millimetres by this gives inches, so 25.4 mm becomes 1 inch; times Graphics.DpiX
    ''' and printPaperScale it forms the preview zoom that turns millimetre positions into device
    ''' pixels.
    ''' </summary>
    Friend gwConvertMmToInch As Double = 0.03937007874015748 '= 1 / 25.4
    Friend gwConvertInchToMm As Double = 0.254
    ''' <summary>
    ''' Millimetres per screen pixel, computed once from GetDPIHorizontal when the module
    ''' initialises: at 96 DPI one pixel is 25.4 / 96, about 0.2646 mm. DrawPicHyou uses it to turn
    ''' a pixel line height into millimetres.
    ''' </summary>
    Friend gwConvertPixelToMm As Double = 1 / GetDPIHorizontal() * 25.4
    ''' <summary>
    ''' Inches per screen pixel; DrawPicNamae divides it into gwConvertMmToInch to build its printer
    ''' zoom.
    ''' </summary>
    Friend gwConvertPixelToInch As Double = 1 / GetDPIHorizontal()
    ''' <summary>
    ''' A typographic point is 1/72 inch, so 25.4 / 72 is about 0.3528 mm; the next field is its
    ''' reciprocal, about 2.835 points per millimetre.
    ''' </summary>
    Friend gwConvertPointToMm As Double = 0.3527777  'ポイント単位をミリへ変換
    Friend gwConvertMmToPoint As Double = 1 / gwConvertPointToMm
    ''' <summary>
    ''' Multiplying 1440 twips by this factor gives about 25.4 mm.
    ''' </summary>
    Friend gwConvertTwipToMm As Double = 0.01763668430335097  'C1FlexGridのTwip単位をミリへ変換

    ''' <summary>
    ''' Draws triangle group SankakuNum, whose triangles and sides are the slices of Sankaku and Hen
    ''' bounded by the cumulative counts sankakuCount and henCount. Each model point (x, y) is
    ''' rotated by Ang, divided by the scale Zs and placed at screen x = (x·cos + y·sin)/Zs − X and
    ''' y = Y − (y·cos − x·sin)/Zs, which flips the y axis for the downward screen axis. For
    ''' example, with Ang 0, Zs 2, X 10 and Y 100 the point (40, 30) lands at (10, 85).
    ''' </summary>
    Friend Sub DrawPicZumen(gra As Graphics, X As Single, Y As Single, Zs As Single, Mode As Integer, Ang As Single, SankakuNum As Integer, eTargetForm As genumTargetForm)
        On Error GoTo L1
        Dim linePen As Pen
        Dim fillBrush As Brush = Nothing
        ' This replaces the GoTo L1 handler: from here a failing statement is skipped and
        ' execution continues, and L1 is reached only at the end of normal flow, where Err.Number
        ' still shows whether any statement failed.
        On Error Resume Next
        ' Dividing by wDegToRad gives the value passed to Math.Cos and Math.Sin, which take
        ' radians; cosA and sinA then serve every point below.
        Ang = CSng(Ang / wDegToRad)
        Dim lineWidth As Single
        Dim zoomPer As Double
        Dim cosA As Double = Math.Cos(Ang)
        Dim sinA As Double = Math.Sin(Ang)
        Select Case Mode
            Case 1
                Select Case eTargetForm
                    Case genumTargetForm.eInput
                        ' On the input screen the zoom is 1, so positions are already pixels, and
                        ' the caller's Zs is kept.
                        lineWidth = gwLineWidth
                        linePen = New Pen(ColorTranslator.FromOle(statusZumen(SankakuNum).IroOuter), lineWidth)
                        linePen.DashStyle = DashStyle.Solid
                        fillBrush = GetBrushHatchStyle(statusZumen(SankakuNum).IroInner, statusZumen(SankakuNum).IroStyle, True)
                        zoomPer = 1
                    Case genumTargetForm.ePreview
                        lineWidth = gwLineWidth * printPaperScale
                        linePen = New Pen(ColorTranslator.FromOle(statusZumen(SankakuNum).IroOuter), lineWidth)
                        linePen.DashStyle = DashStyle.Solid
                        fillBrush = GetBrushHatchStyle(statusZumen(SankakuNum).IroInner, statusZumen(SankakuNum).IroStyle, True)
                        ' Preview works in millimetres and converts to device pixels: at DpiX 96
                        ' and printPaperScale 1 the zoom is 0.03937 × 96, about 3.78 pixels per
                        ' millimetre. Zs is replaced by previewInputScale / 1000, so with
                        ' previewInputScale 500 model coordinates are divided by 0.5.
                        zoomPer = 1 * gwConvertMmToInch * gra.DpiX * printPaperScale
                        Zs = CSng(previewInputScale * 0.001)
                    Case genumTargetForm.ePrinter
                        ' Printer output uses a white background for hatched fills instead of the
                        ' window color, draws in millimetres at zoom 1, and divides the caller's
                        ' Zs by 1000.
                        lineWidth = CSng(gwLineWidthMM)
                        linePen = New Pen(ColorTranslator.FromOle(statusZumen(SankakuNum).IroOuter), lineWidth)
                        linePen.DashStyle = DashStyle.Solid
                        fillBrush = GetBrushHatchStyle(statusZumen(SankakuNum).IroInner, statusZumen(SankakuNum).IroStyle, False)
                        gra.PageUnit = GraphicsUnit.Millimeter
                        zoomPer = 1
                        Zs *= 0.001F
                        ' Adding to X and subtracting from Y both move every point by minus the
                        ' offsets, because X is subtracted from each point and each point is
                        ' subtracted from Y.
                        X += gwPrintHoseiX
                        Y -= gwPrintHoseiY
                    Case Else
                        ' An unrecognised target beeps and returns before any pen or brush has
                        ' been created.
                        Beep()
                        Exit Sub
                End Select

                ' Bit 0 of HyoujiSettei selects the drawing style: 0 outlines every triangle, 1
                ' outlines only the group's boundary.
                Select Case statusZumen(SankakuNum).HyoujiSettei And 1
                    Case 0
                        ' The fill uses each side's start point as a polygon vertex in Hen order.
                        ' It is skipped on the input screen and for IroStyle 1, which
                        ' GetBrushHatchStyle maps to a plain background-colored brush.
                        If eTargetForm <> genumTargetForm.eInput AndAlso Not (statusZumen(SankakuNum).IroStyle = 1) Then
                            ' The upper bound is the side count minus one, so there is one element
                            ' per side; e.g. henCount values 4 and 10 cover sides 5 to 10 and give
                            ' six points.
                            Dim points(henCount(SankakuNum + 1) - (henCount(SankakuNum) + 1)) As PointF
                            For i As Integer = henCount(SankakuNum) + 1 To henCount(SankakuNum + 1)
                                points(i - henCount(SankakuNum) - 1).X = CSng((Hen(i).x1 * cosA + Hen(i).y1 * sinA) / Zs - X)
                                points(i - henCount(SankakuNum) - 1).Y = CSng(Y - (Hen(i).y1 * cosA - Hen(i).x1 * sinA) / Zs)
                            Next
                            FillPicPolygon(gra, points, fillBrush, zoomPer)
                        End If
                        ' The first triangle's x1–x2 side is drawn before the loop, which then
                        ' draws the x2–x3, x3–x1 and x1–x2 sides of every triangle in the group,
                        ' so a side shared by two neighbouring triangles is drawn from both.
                        DrawLinePer(gra, linePen,
                                    (Sankaku(sankakuCount(SankakuNum) + 1).x1 * cosA + Sankaku(sankakuCount(SankakuNum) + 1).y1 * sinA) / Zs - X,
                                    Y - (Sankaku(sankakuCount(SankakuNum) + 1).y1 * cosA - Sankaku(sankakuCount(SankakuNum) + 1).x1 * sinA) / Zs,
                                    (Sankaku(sankakuCount(SankakuNum) + 1).x2 * cosA + Sankaku(sankakuCount(SankakuNum) + 1).y2 * sinA) / Zs - X,
                                    Y - (Sankaku(sankakuCount(SankakuNum) + 1).y2 * cosA - Sankaku(sankakuCount(SankakuNum) + 1).x2 * sinA) / Zs,
                                    zoomPer)
                        For i As Integer = sankakuCount(SankakuNum) + 1 To sankakuCount(SankakuNum + 1)
                            DrawLinePer(gra, linePen,
                                        (Sankaku(i).x2 * cosA + Sankaku(i).y2 * sinA) / Zs - X,
                                        Y - (Sankaku(i).y2 * cosA - Sankaku(i).x2 * sinA) / Zs,
                                        (Sankaku(i).x3 * cosA + Sankaku(i).y3 * sinA) / Zs - X,
                                        Y - (Sankaku(i).y3 * cosA - Sankaku(i).x3 * sinA) / Zs,
                                        zoomPer)
                            DrawLinePer(gra, linePen,
                                        (Sankaku(i).x3 * cosA + Sankaku(i).y3 * sinA) / Zs - X,
                                        Y - (Sankaku(i).y3 * cosA - Sankaku(i).x3 * sinA) / Zs,
                                        (Sankaku(i).x1 * cosA + Sankaku(i).y1 * sinA) / Zs - X,
                                        Y - (Sankaku(i).y1 * cosA - Sankaku(i).x1 * sinA) / Zs,
                                        zoomPer)
                            DrawLinePer(gra, linePen,
                                        (Sankaku(i).x1 * cosA + Sankaku(i).y1 * sinA) / Zs - X,
                                        Y - (Sankaku(i).y1 * cosA - Sankaku(i).x1 * sinA) / Zs,
                                        (Sankaku(i).x2 * cosA + Sankaku(i).y2 * sinA) / Zs - X,
                                        Y - (Sankaku(i).y2 * cosA - Sankaku(i).x2 * sinA) / Zs,
                                        zoomPer)
                        Next
                    Case 1
                        ' The input screen still shows every triangle: bit 0 is cleared, the
                        ' method calls itself to take the bit-0 path with angle 0, and the bit is
                        ' forced back to 1 with Or. The recursive call adds gwPrintHoseiX and
                        ' gwPrintHoseiY to the origin it passes on.
                        If eTargetForm = genumTargetForm.eInput Then
                            statusZumen(SankakuNum).HyoujiSettei = statusZumen(SankakuNum).HyoujiSettei Xor 1
                            DrawPicZumen(gra, X + gwPrintHoseiX, Y + gwPrintHoseiY, Zs, Mode, 0, SankakuNum, eTargetForm)
                            statusZumen(SankakuNum).HyoujiSettei = statusZumen(SankakuNum).HyoujiSettei Or 1
                            Exit Sub
                        End If
                        ' As in the bit-0 path, style 1 skips the fill; here the fill is done for
                        ' every target, including preview and printer.
                        If Not (statusZumen(SankakuNum).IroStyle = 1) Then
                            Dim points(henCount(SankakuNum + 1) - (henCount(SankakuNum) + 1)) As PointF
                            For i As Integer = henCount(SankakuNum) + 1 To henCount(SankakuNum + 1)
                                points(i - henCount(SankakuNum) - 1).X = CSng((Hen(i).x1 * cosA + Hen(i).y1 * sinA) / Zs - X)
                                points(i - henCount(SankakuNum) - 1).Y = CSng(Y - (Hen(i).y1 * cosA - Hen(i).x1 * sinA) / Zs)
                            Next
                            FillPicPolygon(gra, points, fillBrush, zoomPer)
                        End If
                        ' A side counts as interior when another side in the group runs between
                        ' the same two points in the opposite direction, as where two triangles
                        ' meet; only sides without such a partner are drawn. For example,
                        ' (0,0)→(10,0) pairs with (10,0)→(0,0) and neither is drawn. Coordinates
                        ' are compared after MdlLand.Round with 2, and every side is checked
                        ' against every other side of the group.
                        For i As Integer = henCount(SankakuNum) + 1 To henCount(SankakuNum + 1)
                            Dim isOuter As Boolean = True
                            For j As Integer = henCount(SankakuNum) + 1 To henCount(SankakuNum + 1)
                                If MdlLand.Round(CDbl(Hen(i).x1), 2) = MdlLand.Round(CDbl(Hen(j).x2), 2) Then
                                    If MdlLand.Round(CDbl(Hen(i).x2), 2) = MdlLand.Round(CDbl(Hen(j).x1), 2) AndAlso
                                       MdlLand.Round(CDbl(Hen(i).y1), 2) = MdlLand.Round(CDbl(Hen(j).y2), 2) AndAlso
                                       MdlLand.Round(CDbl(Hen(i).y2), 2) = MdlLand.Round(CDbl(Hen(j).y1), 2) Then
                                        isOuter = False
                                        Exit For
                                    End If
                                End If
                            Next
                            If isOuter Then
                                DrawLinePer(gra, linePen,
                                            (Hen(i).x1 * cosA + Hen(i).y1 * sinA) / Zs - X,
                                            Y - (Hen(i).y1 * cosA - Hen(i).x1 * sinA) / Zs,
                                            (Hen(i).x2 * cosA + Hen(i).y2 * sinA) / Zs - X,
                                            Y - (Hen(i).y2 * cosA - Hen(i).x2 * sinA) / Zs,
                                            zoomPer)
                            End If
                        Next
                End Select
                ' In point-adding mode the vertex markers are drawn straight onto the main form's
                ' picture, not onto the gra passed in.
                If geAddSankaku = genumAddSankaku.ePointMode Then
                    DrawPicSelectPoint()
                End If
            ' Any Mode other than 1 ignores the target and the caller's Zs: it always uses the
            ' preview zoom and previewInputScale, a 1-unit pen and no fill, and draws every side
            ' of the group.
            Case Else
                zoomPer = 1 * gwConvertMmToInch * gra.DpiX * printPaperScale
                Zs = CSng(previewInputScale * 0.001)
                linePen = New Pen(ColorTranslator.FromOle(statusZumen(SankakuNum).IroOuter), 1)
                For i As Integer = henCount(SankakuNum) + 1 To henCount(SankakuNum + 1)
                    DrawLinePer(gra, linePen,
                                (Hen(i).x1 * cosA + Hen(i).y1 * sinA) / Zs - X,
                                Y - (Hen(i).y1 * cosA - Hen(i).x1 * sinA) / Zs,
                                (Hen(i).x2 * cosA + Hen(i).y2 * sinA) / Zs - X,
                                Y - (Hen(i).y2 * cosA - Hen(i).x2 * sinA) / Zs,
                                zoomPer)
                Next
        End Select
L1:
        ' Both objects are disposed whether drawing finished or failed; fillBrush stays Nothing on
        ' the non-1 Mode path.
        If linePen IsNot Nothing Then linePen.Dispose()
        If fillBrush IsNot Nothing Then fillBrush.Dispose()
        If Err.Number <> 0 Then
            ErrorShori("frmMake-DrawPicZumen")
        End If
    End Sub

    ''' <summary>
    ''' Draws into the PictureBox's backing bitmap, creating one sized to the control the first
    ''' time, then invalidates the control so the bitmap is repainted. The input screen shows only
    ''' the group being edited, its labels and, when enabled and at least one group exists, the
    ''' scale bar; every other target draws groups 1 through sankakuGunCount at their stored
    ''' positions and angles.
    ''' </summary>
    Friend Sub DrawPicSankaku(pic As PictureBox, Zs As Single, eTargetForm As genumTargetForm)
        On Error GoTo L1
        If pic.Image Is Nothing Then
            pic.Image = New Bitmap(pic.Width, pic.Height)
        End If
        Using gra As Graphics = Graphics.FromImage(pic.Image)
            Select Case eTargetForm
                Case genumTargetForm.eInput
                    ' The group index here is gnEditSankakuGunIndex minus one; the view centre is
                    ' passed as the origin and the angle is 0.
                    DrawPicZumen(gra, viewPointCenterX, viewPointCenterY, Zs, 1, 0, gnEditSankakuGunIndex - 1, genumTargetForm.eInput)
                    DrawPicNamae(gra, gnEditSankakuGunIndex - 1, 0, 0, eTargetForm)
                    If mdlSankaku.frmMake.gbShowScale AndAlso sankakuGunCount > 0 Then
                        ' The bar is placed 20 pixels from the left and at 95% of the picture
                        ' height; DrawPicScale converts these pixel values to millimetres for the
                        ' input target.
                        DrawPicScale(gra, 20, pic.Height * 0.95F, viewScale, 1, 0, eTargetForm)
                    End If
                Case Else
                    For i As Integer = 1 To sankakuGunCount
                        ' The stored X is negated because DrawPicZumen subtracts its X argument
                        ' from each point, so a positive statusZumen X moves the group right.
                        DrawPicZumen(gra, -statusZumen(i).X, statusZumen(i).Y, Zs, 1, ThatsNullNumSingle(statusZumen(i).Angle), i, eTargetForm)
                        DrawPicNamae(gra, i, 0, 0, eTargetForm)
                    Next
            End Select
            gra.Dispose()
        End Using
        pic.Invalidate()
L1:
        If Err.Number <> 0 Then
            ErrorShori("frmMake-DrawPicSankaku")
            ' After reporting, Resume Next continues at the statement after the one that failed,
            ' so a failing group or label does not stop the remaining drawing.
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Draws table HyouIndex from HyouTarget, whose row 0 is the header, rows 1 to Rows − 2 are
    ''' detail rows and the last row is the total row. Horizontal positions in HyouPos(HyouIndex)
    ''' are multiples of one full-width glyph's width; vertical positions are multiples of
    ''' lineHeight × RowHeight. Mode bits pick the parts: 1 header, 2 detail rows, 4 total row, 8
    ''' frame only, 16 left alignment. tableHeight grows as each part is drawn, so later parts, the
    ''' column lines and the frame stack below it.
    ''' </summary>
    Friend Sub DrawPicHyou(ByRef g As Graphics, HyouTarget As ClassHyou, Retusu As Integer, X As Single, Y As Single, Mode As Integer, HyouIndex As Integer, eTargetForm As genumTargetForm)
        Dim tableHeight As Double
        Dim totalRowHeight As Double
        On Error GoTo L0
        Dim cellText As String
        Dim lineHeight As Double
        Dim charWidth As Double
        Dim rowIndex As Integer
        Dim textX As Double
        Dim textY As Double
        Dim spaceHalf As Double
        Dim rowCount As Integer = HyouTarget.Rows
        Dim linePen As Pen = Nothing
        Dim textBrush As Brush = Nothing
        Dim textFont As Font = Nothing
        Dim fontSize As Single
        Dim lineWidth As Single
        Dim zoomPer As Double = 1
        Dim fontZoomPer As Single = 1

        ' A table needs at least three rows (header, one detail row, total row); fewer rows, no
        ' columns or a non-positive HyouPos(1).TotalWidth draw nothing.
        If Retusu < 1 Or rowCount < 0 Or HyouPos(1).TotalWidth <= 0 Then
            Exit Sub
        End If
        If Not (rowCount > 2) Then
            Exit Sub
        End If

        ' Style flags are OR-ed together; starting from Nothing gives FontStyle.Regular, value 0.
        Dim style As FontStyle = Nothing
        If statusHyou(HyouIndex).FontStrikethrough Then style = style Or FontStyle.Strikeout
        If statusHyou(HyouIndex).FontBold Then style = style Or FontStyle.Bold
        If statusHyou(HyouIndex).FontItalic Then style = style Or FontStyle.Italic
        If statusHyou(HyouIndex).FontUnderline Then style = style Or FontStyle.Underline

        Select Case eTargetForm
            Case genumTargetForm.ePreview
                fontSize = statusHyou(HyouIndex).FontSize
                zoomPer = 1 * gwConvertMmToInch * g.DpiX * printPaperScale
                fontZoomPer = printPaperScale
                lineWidth = gwLineWidth * printPaperScale
            Case genumTargetForm.ePrinter
                fontSize = statusHyou(HyouIndex).FontSize
                zoomPer = 1
                ' On the printer positions are millimetres needing no zoom, and the origin moves
                ' by minus the print offsets.
                g.PageUnit = GraphicsUnit.Millimeter
                lineWidth = CSng(gwLineWidthMM)
                X -= gwPrintHoseiX
                Y -= gwPrintHoseiY
            Case Else
                fontSize = statusHyou(HyouIndex).FontSize
                zoomPer = 1
                lineWidth = gwLineWidth
        End Select
        ' A Font cannot be built with size 0, so a missing size falls back to 1.
        If fontSize = 0 Then
            fontSize = 1
        End If
        textFont = New Font(statusHyou(HyouIndex).FontName, fontSize, style)

        If (Mode And 8) = 0 Then
            ' charWidth, the width of one full-width glyph in millimetres, is the unit for every
            ' column position; e.g. with charWidth 3 mm a TotalWidth of 20 makes the table 60 mm
            ' wide.
            charWidth = GetTextWidthMM("国", textFont)
            ' The row unit averages the font's line height, converted from pixels to millimetres,
            ' with the measured glyph height.
            lineHeight = (GetTextCorrectLineHeight(textFont) * gwConvertPixelToMm + GetTextHeightMM("国", textFont)) / 2
            ' spaceHalf is half the extra width measured when spacing is included; it is
            ' subtracted from text positions to offset that padding.
            spaceHalf = (GetTextWidthMMWithSpace("国", textFont) - GetTextWidthMM("国", textFont)) / 2
            textBrush = GetBrushHatchStyle(statusHyou(HyouIndex).IroInner, statusHyou(HyouIndex).IroStyle, Not (eTargetForm = genumTargetForm.ePrinter))
            linePen = New Pen(ColorTranslator.FromOle(statusHyou(HyouIndex).FontColor), lineWidth)
            tableHeight = 0

            ' Bit 16 is decided from HyouKazu: with HyouKazu 0 only table sankakuGunCount + 1 gets
            ' it, otherwise table HyouKazu gets it. Mode And 239 clears exactly bit 16, since 239
            ' = 255 − 16. When HyouKazu is nonzero and differs from HyouIndex, the caller's bit is
            ' kept as passed.
            If HyouKazu = 0 Then
                If HyouIndex = sankakuGunCount + 1 Then
                    Mode = Mode Or 16
                Else
                    Mode = Mode And 239
                End If
            ElseIf HyouKazu = HyouIndex Then
                If HyouIndex = HyouKazu Then
                    Mode = Mode Or 16
                Else
                    Mode = Mode And 239
                End If
            End If

            '見出し行
            If (Mode And 1) = 1 Then
                ' Text is centred vertically in a row of RowHeight lines by offsetting half the
                ' spare lines; e.g. RowHeight 2 with lineHeight 4 mm puts the text 2 mm down.
                textY = Y + lineHeight * (HyouPos(HyouIndex).RowHeight - 1) * 0.5
                ' A column whose left edge equals the next one has zero width and is skipped.
                ' Header text is centred between the two edges: with Col1Left 0, Col2Left 4,
                ' charWidth 3 mm and a 5 mm caption, textX = X + 6 − 2.5 − spaceHalf.
                If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                    cellText = HyouTarget.Item(0).Num
                    textX = X + 0.5 * charWidth * (HyouPos(HyouIndex).Col1Left + HyouPos(HyouIndex).Col2Left) - GetTextWidthMM(cellText, textFont) * 0.5 - spaceHalf
                    DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                End If
                If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                    cellText = HyouTarget.Item(0).A
                    textX = X + 0.5 * charWidth * (HyouPos(HyouIndex).Col2Left + HyouPos(HyouIndex).Col3Left) - GetTextWidthMM(cellText, textFont) * 0.5 - spaceHalf
                    DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                End If
                If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                    cellText = HyouTarget.Item(0).B
                    textX = X + 0.5 * charWidth * (HyouPos(HyouIndex).Col3Left + HyouPos(HyouIndex).Col4Left) - GetTextWidthMM(cellText, textFont) * 0.5 - spaceHalf
                    DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                End If
                If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                    cellText = HyouTarget.Item(0).C
                    textX = X + 0.5 * charWidth * (HyouPos(HyouIndex).Col4Left + HyouPos(HyouIndex).Col5Left) - GetTextWidthMM(cellText, textFont) * 0.5 - spaceHalf
                    DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                End If
                If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                    cellText = HyouTarget.Item(0).Total
                    textX = X + 0.5 * charWidth * (HyouPos(HyouIndex).Col5Left + HyouPos(HyouIndex).Col6Left) - GetTextWidthMM(cellText, textFont) * 0.5 - spaceHalf
                    DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                End If
                If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                    cellText = HyouTarget.Item(0).Outline
                    textX = X + 0.5 * charWidth * (HyouPos(HyouIndex).Col6Left + HyouPos(HyouIndex).TotalWidth) - GetTextWidthMM(cellText, textFont) * 0.5 - spaceHalf
                    DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                End If
                ' The header occupies exactly one row height, so detail rows start below it.
                tableHeight += lineHeight * HyouPos(HyouIndex).RowHeight
            End If

            '明細行
            If (Mode And 2) = 2 Then
                ' Each detail row first draws the rule along its top edge across TotalWidth, then
                ' its cells. Without bit 16, Num is centred, A, B and C end at their ColNText
                ' positions, Total always ends at Col5Text and Outline always starts at Col6Text;
                ' with bit 16, Num, A, B and C start at their ColNText positions instead.
                For rowIndex = 1 To rowCount - 2
                    textY = Y + tableHeight + (rowIndex - 1) * lineHeight * HyouPos(HyouIndex).RowHeight + lineHeight * (HyouPos(HyouIndex).RowHeight - 1) * 0.5
                    DrawLinePer(g, linePen, X, Y + tableHeight + (rowIndex - 1) * lineHeight * HyouPos(HyouIndex).RowHeight,
                                X + HyouPos(HyouIndex).TotalWidth * charWidth, Y + tableHeight + (rowIndex - 1) * lineHeight * HyouPos(HyouIndex).RowHeight, zoomPer)
                    If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                        cellText = HyouTarget.Item(rowIndex).Num
                        If (Mode And 16) = 16 Then
                            textX = X + charWidth * HyouPos(HyouIndex).Col1Text - spaceHalf
                        Else
                            textX = X + (charWidth * (HyouPos(HyouIndex).Col1Left + HyouPos(HyouIndex).Col2Left) - GetTextWidthMM(cellText, textFont)) * 0.5 - spaceHalf
                        End If
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                        cellText = HyouTarget.Item(rowIndex).A
                        If (Mode And 16) = 16 Then
                            textX = X + charWidth * HyouPos(HyouIndex).Col2Text - spaceHalf
                        Else
                            textX = X + charWidth * HyouPos(HyouIndex).Col2Text - GetTextWidthMM(cellText, textFont)
                        End If
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                        cellText = HyouTarget.Item(rowIndex).B
                        If (Mode And 16) = 16 Then
                            textX = X + charWidth * HyouPos(HyouIndex).Col3Text - spaceHalf
                        Else
                            textX = X + charWidth * HyouPos(HyouIndex).Col3Text - GetTextWidthMM(cellText, textFont)
                        End If
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                        cellText = HyouTarget.Item(rowIndex).C
                        If (Mode And 16) = 16 Then
                            textX = X + charWidth * HyouPos(HyouIndex).Col4Text - spaceHalf
                        Else
                            textX = X + charWidth * HyouPos(HyouIndex).Col4Text - GetTextWidthMM(cellText, textFont)
                        End If
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                        cellText = HyouTarget.Item(rowIndex).Total
                        textX = X + charWidth * HyouPos(HyouIndex).Col5Text - GetTextWidthMM(cellText, textFont)
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                        cellText = HyouTarget.Item(rowIndex).Outline
                        textX = X + charWidth * HyouPos(HyouIndex).Col6Text - spaceHalf
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                Next
                ' After a completed For loop rowIndex is one past the end, rowCount − 1, so this
                ' adds rowCount − 2 row heights; e.g. 5 rows give detail rows 1 to 3 and add three
                ' row heights.
                tableHeight += (rowIndex - 1) * lineHeight * HyouPos(HyouIndex).RowHeight
            End If

            '合計行
            If (Mode And 4) = 4 Then
                ' The total row is set off by two rules a tenth of a row apart, and its text sits
                ' a further 0.15 of a row lower.
                DrawLinePer(g, linePen, X, Y + tableHeight, X + HyouPos(HyouIndex).TotalWidth * charWidth, Y + tableHeight, zoomPer)
                DrawLinePer(g, linePen, X, Y + tableHeight + lineHeight * HyouPos(HyouIndex).RowHeight * 0.1,
                            X + HyouPos(HyouIndex).TotalWidth * charWidth, Y + tableHeight + lineHeight * HyouPos(HyouIndex).RowHeight * 0.1, zoomPer)
                ' The last row supplies the cells, except the Total column, which takes
                ' HyouTarget.Total.
                rowIndex = HyouTarget.Rows - 1
                If HyouTarget.Rows > 0 Then
                    textY = Y + tableHeight + lineHeight * ((HyouPos(HyouIndex).RowHeight - 1) * 0.5 + HyouPos(HyouIndex).RowHeight * 0.15)
                    If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                        cellText = HyouTarget.Item(rowIndex).Num
                        If (Mode And 16) = 16 Then
                            textX = X + charWidth * HyouPos(HyouIndex).Col1Text - spaceHalf
                        Else
                            textX = X + charWidth * HyouPos(HyouIndex).Col1Text - GetTextWidthMM(cellText, textFont)
                        End If
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                        cellText = HyouTarget.Item(rowIndex).A
                        If (Mode And 16) = 16 Then
                            ' With bit 16 the A value ends at Col4Left, the boundary between the B
                            ' and C columns, rather than at Col2Text.
                            textX = X + charWidth * HyouPos(HyouIndex).Col4Left - GetTextWidthMM(cellText, textFont)
                        Else
                            textX = X + charWidth * HyouPos(HyouIndex).Col2Text - GetTextWidthMM(cellText, textFont)
                        End If
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                        cellText = HyouTarget.Item(rowIndex).B
                        textX = X + charWidth * HyouPos(HyouIndex).Col3Text - GetTextWidthMM(cellText, textFont)
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                        cellText = HyouTarget.Item(rowIndex).C
                        textX = X + charWidth * HyouPos(HyouIndex).Col4Text - GetTextWidthMM(cellText, textFont)
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                        cellText = HyouTarget.Total
                        textX = X + charWidth * HyouPos(HyouIndex).Col5Text - GetTextWidthMM(cellText, textFont)
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                        textX = X + charWidth * HyouPos(HyouIndex).Col6Text - spaceHalf
                        cellText = HyouTarget.Item(rowIndex).Outline
                        DrawStringPer(g, textFont, textBrush, cellText, textX, textY, zoomPer, fontZoomPer)
                    End If
                    ' The total row takes 1.15 row heights; it is kept out of tableHeight so that
                    ' only the Col6 line and the outer frame extend through it.
                    totalRowHeight = lineHeight * HyouPos(HyouIndex).RowHeight * 1.15
                End If
            End If

            '縦線
            Using colPen As New Pen(ColorTranslator.FromOle(statusHyou(HyouIndex).FontColor), lineWidth)
                ' Column lines are drawn after the rows so tableHeight is final; the Col2 to Col5
                ' lines stop at the end of the detail rows, while the Col6 line also spans the
                ' total row.
                DrawLinePer(g, colPen, X + charWidth * HyouPos(HyouIndex).Col2Left, Y, X + charWidth * HyouPos(HyouIndex).Col2Left, Y + tableHeight, zoomPer)
                DrawLinePer(g, colPen, X + charWidth * HyouPos(HyouIndex).Col3Left, Y, X + charWidth * HyouPos(HyouIndex).Col3Left, Y + tableHeight, zoomPer)
                DrawLinePer(g, colPen, X + charWidth * HyouPos(HyouIndex).Col4Left, Y, X + charWidth * HyouPos(HyouIndex).Col4Left, Y + tableHeight, zoomPer)
                DrawLinePer(g, colPen, X + charWidth * HyouPos(HyouIndex).Col5Left, Y, X + charWidth * HyouPos(HyouIndex).Col5Left, Y + tableHeight, zoomPer)
                DrawLinePer(g, colPen, X + charWidth * HyouPos(HyouIndex).Col6Left, Y, X + charWidth * HyouPos(HyouIndex).Col6Left, Y + tableHeight + totalRowHeight, zoomPer)
            End Using
        Else
            ' Frame-only mode draws no text or rules: it measures the font only to size the frame
            ' to all rows plus 0.15 of a row, e.g. 5 rows, RowHeight 1 and lineHeight 4 mm give
            ' 20.6 mm, and uses a 1-unit pen.
            charWidth = GetTextWidthMM("国", textFont)
            lineHeight = (GetTextCorrectLineHeight(textFont) * gwConvertPixelToMm + GetTextHeightMM("国", textFont)) / 2
            tableHeight += (rowCount + 0.15) * lineHeight * HyouPos(HyouIndex).RowHeight
            lineWidth = 1
        End If

        '外枠
        Using framePen As New Pen(ColorTranslator.FromOle(statusHyou(HyouIndex).FontColor), lineWidth)
            ' The outline runs down the left edge, across the bottom, up the right edge and back
            ' to the start, covering tableHeight plus the total row.
            Dim framePoints As PointF() = {
                New PointF(X, Y),
                New PointF(X, CSng(Y + tableHeight + totalRowHeight)),
                New PointF(CSng(X + charWidth * HyouPos(HyouIndex).TotalWidth), CSng(Y + tableHeight + totalRowHeight)),
                New PointF(CSng(X + charWidth * HyouPos(HyouIndex).TotalWidth), Y),
                New PointF(X, Y)}
            DrawPicPolygon(g, framePen, framePoints, zoomPer)
        End Using
L0:
        ' Only objects that were created are disposed, on both the normal and the error path.
        If linePen IsNot Nothing Then linePen.Dispose()
        If textBrush IsNot Nothing Then textBrush.Dispose()
        If textFont IsNot Nothing Then textFont.Dispose()
        If Err.Number <> 0 Then
            ErrorShori("frmMake-DrawPicHyou")
        End If
    End Sub

    ''' <summary>
    ''' Draws the scale bar described by ScaleXml at (X, Y), rotated by Ang and labelled from Zs.
    ''' Mode 1 fits zoom, font and line width to the target and draws labels and lines; any other
    ''' Mode draws only the unfilled lines.
    ''' </summary>
    Friend Sub DrawPicScale(ByRef g As Graphics, X As Single, Y As Single, Zs As Single, Mode As Integer, Ang As Single, eTargetForm As genumTargetForm)
        Dim lineWidth As Single
        On Error GoTo L1
        Dim zoomPer As Single
        Dim fontZoomPer As Single
        Dim scalePen As Pen = Nothing
        Dim scaleBrush As Brush = Nothing
        Dim scaleFont As Font = Nothing
        ' Unlike DrawPicZumen, the angle is negated before the division.
        Ang = CSng(-Ang / wDegToRad)
        Select Case Mode
            Case 1
                Dim fontSize As Single
                Select Case eTargetForm
                    Case genumTargetForm.ePreview
                        fontSize = statusEtc(1).FontSize
                        zoomPer = CSng(1 * gwConvertMmToInch * g.DpiX * printPaperScale)
                        fontZoomPer = printPaperScale
                        Zs = CSng(previewInputScale * 0.001)
                        lineWidth = gwLineWidth * printPaperScale
                    Case genumTargetForm.ePrinter
                        g.PageUnit = GraphicsUnit.Millimeter
                        fontSize = statusEtc(1).FontSize
                        zoomPer = 1
                        fontZoomPer = 1
                        lineWidth = CSng(gwLineWidthMM)
                        X -= gwPrintHoseiX
                        Y -= gwPrintHoseiY
                    Case genumTargetForm.eInput
                        fontSize = statusEtc(1).FontSize
                        ' The input screen passes pixel positions: dividing by the
                        ' pixels-per-millimetre zoom turns them into millimetres, which
                        ' DrawStringPer and the line helpers multiply back, and Zs is scaled by
                        ' the same factor. At DpiX 96 the zoom is about 3.78, so X = 20 pixels
                        ' becomes about 5.29 mm.
                        zoomPer = CSng(gwConvertMmToInch * g.DpiX)
                        fontZoomPer = 1
                        X /= zoomPer
                        Y /= zoomPer
                        Zs *= zoomPer
                        lineWidth = gwLineWidth
                    Case Else
                        ' Any other target draws at half zoom with half the font size and a 1-unit
                        ' line.
                        fontSize = statusEtc(1).FontSize * 0.5F
                        zoomPer = 0.5F
                        fontZoomPer = 1
                        lineWidth = 1
                End Select

                Dim style As FontStyle = Nothing
                If statusEtc(1).FontStrikethrough Then style = style Or FontStyle.Strikeout
                If statusEtc(1).FontBold Then style = style Or FontStyle.Bold
                If statusEtc(1).FontItalic Then style = style Or FontStyle.Italic
                If statusEtc(1).FontUnderline Then style = style Or FontStyle.Underline
                scaleFont = New Font(statusEtc(1).FontName, fontSize, style)
                scaleBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(1).FontColor))

                Dim scaleText As String
                ' Builds semicolon-separated key,value pairs that every ScaleXml text item
                ' receives through ConvertText. The values are Zs × 20, × 50 and × 100 with one
                ' decimal, the last followed by 〔ｍ〕, and on paper also the ratio 1:Zs × 1000. For
                ' example, Zs 0.5 gives 0.0, 10.0, 25.0, 50.0〔ｍ〕 and 1:500; the input screen
                ' leaves SCALE5 empty.
                scaleText = "$SCALE1,0.0;"
                scaleText = scaleText & "$SCALE2," & FormatDecimalPlaces(ThatsNullNum(Zs * 20), 1) & ";"
                scaleText = scaleText & "$SCALE3," & FormatDecimalPlaces(ThatsNullNum(Zs * 50), 1) & ";"
                scaleText = scaleText & "$SCALE4," & FormatDecimalPlaces(ThatsNullNum(Zs * 100), 1) & "〔ｍ〕;"
                If eTargetForm = genumTargetForm.ePreview OrElse eTargetForm = genumTargetForm.ePrinter Then
                    scaleText = scaleText & "$SCALE5,1:" & FormatDecimalPlaces(ThatsNullNum(Zs * 1000), 0)
                Else
                    scaleText &= "$SCALE5,"
                End If

                Dim points As PointF() = Nothing
                For i As Integer = 0 To ScaleXml.TextCount - 1
                    ScaleXml.TextData(i).ConvertText(scaleText)
                    ' Only points(0) is used as the text's drawing position.
                    ScaleXml.TextData(i).GetDrawTextPoint(points, X, Y, scaleFont, Ang)
                    DrawStringPer(g, scaleFont, scaleBrush, ScaleXml.TextData(i).text, points(0).X, points(0).Y, zoomPer, fontZoomPer)
                Next
                For i As Integer = 0 To ScaleXml.LineCount - 1
                    ScaleXml.LineData(i).GetDrawLinePoint(points, X, Y, Ang)
                    ' Each pen takes the color of statusEtc(3).IroOuter and scales the target line
                    ' width by the item's perLineWidth; items flagged fill are filled with the
                    ' label brush instead of stroked.
                    Using linePen As New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), lineWidth * ScaleXml.LineData(i).perLineWidth)
                        If Not ScaleXml.LineData(i).fill Then
                            ' DrawLinesPer scales the array in place, so points holds zoomed
                            ' values after this call.
                            DrawLinesPer(g, linePen, points, zoomPer)
                        Else
                            FillPicPolygon(g, points, scaleBrush, zoomPer)
                        End If
                    End Using
                Next
            Case Else
                scalePen = New Pen(ColorTranslator.FromOle(statusEtc(1).IroOuter), lineWidth)
                scaleBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(1).IroInner))
                ' This path always uses the preview zoom, whatever the target, and draws no labels
                ' or filled items.
                zoomPer = CSng(1 * gwConvertMmToInch * g.DpiX * printPaperScale)
                Dim points As PointF() = Nothing
                For i As Integer = 0 To ScaleXml.LineCount - 1
                    ScaleXml.LineData(i).GetDrawLinePoint(points, X, Y, Ang)
                    Using linePen As New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), lineWidth * ScaleXml.LineData(i).perLineWidth)
                        If Not ScaleXml.LineData(i).fill Then
                            DrawLinesPer(g, linePen, points, zoomPer)
                        End If
                    End Using
                Next
        End Select
L1:
        If scalePen IsNot Nothing Then scalePen.Dispose()
        If scaleBrush IsNot Nothing Then scaleBrush.Dispose()
        If scaleFont IsNot Nothing Then scaleFont.Dispose()
        If Err.Number <> 0 Then
            ErrorShori("frmMake-DrawPicScale")
            ' Resume Next continues after the failing statement, so one bad item does not stop the
            ' remaining items.
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Draws the page frame for the preview or the printer; other targets return at once. The
    ''' rectangle spans the statusEtc(3) and statusEtc(4) positions, and all WakuXml content is
    ''' anchored at the statusEtc(4) corner without rotation. Mode 1 draws the frame with its
    ''' contents; Mode 2 draws only the rectangle, without print offsets.
    ''' </summary>
    Friend Sub DrawPicWaku(ByRef g As Graphics, Mode As Integer, eTargetForm As genumTargetForm)
        Dim hoseiX As Single
        Dim hoseiY As Single
        On Error GoTo L0
        Dim lineWidth As Single
        Dim zoomPer As Double
        Dim fontZoomPer As Single
        Dim wakuPen As Pen = Nothing
        Dim wakuBrush As Brush = Nothing
        Dim wakuFont As Font = Nothing
        Dim fontSize As Single
        Select Case eTargetForm
            Case genumTargetForm.ePreview
                fontSize = statusEtc(3).FontSize
                zoomPer = 1 * gwConvertMmToInch * g.DpiX * printPaperScale
                fontZoomPer = printPaperScale
                If Mode = 1 Then
                    ' In preview the frame width is statusEtc(3).Sonota times printPaperScale, or
                    ' 1 outside Mode 1, and is raised to at least 1; the printer uses Sonota
                    ' directly in millimetres with no minimum.
                    lineWidth = CSng(ThatsNullNum(statusEtc(3).Sonota)) * printPaperScale
                Else
                    lineWidth = 1
                End If
                If lineWidth < 1 Then
                    lineWidth = 1
                End If
            Case genumTargetForm.ePrinter
                g.PageUnit = GraphicsUnit.Millimeter
                fontSize = statusEtc(3).FontSize
                zoomPer = 1
                fontZoomPer = 1
                lineWidth = CSng(ThatsNullNum(statusEtc(3).Sonota))
                hoseiX = gwPrintHoseiX
                hoseiY = gwPrintHoseiY
            Case Else
                Exit Sub
        End Select

        Dim style As FontStyle = Nothing
        If statusEtc(3).FontStrikethrough Then style = style Or FontStyle.Strikeout
        If statusEtc(3).FontBold Then style = style Or FontStyle.Bold
        If statusEtc(3).FontItalic Then style = style Or FontStyle.Italic
        If statusEtc(3).FontUnderline Then style = style Or FontStyle.Underline
        wakuFont = New Font(statusEtc(3).FontName, fontSize, style)
        wakuPen = New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), lineWidth)
        wakuBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(3).FontColor))

        Select Case Mode
            Case 1
                Dim points(3) As PointF
                ' statusEtc(3) and statusEtc(4) give opposite corners; the four points trace the
                ' rectangle and DrawPolygon closes it.
                points(0).X = statusEtc(3).X - hoseiX
                points(0).Y = statusEtc(3).Y - hoseiY
                points(1).X = statusEtc(3).X - hoseiX
                points(1).Y = statusEtc(4).Y - hoseiY
                points(2).X = statusEtc(4).X - hoseiX
                points(2).Y = statusEtc(4).Y - hoseiY
                points(3).X = statusEtc(4).X - hoseiX
                points(3).Y = statusEtc(3).Y - hoseiY
                DrawPicPolygon(g, wakuPen, points, zoomPer)
                ' Input items, fixed texts and lines each receive points from their GetDraw call
                ' and use points(0) as the drawing position.
                For i As Integer = 0 To WakuXml.InputCount - 1
                    WakuXml(i).GetDrawTextPoint(points, statusEtc(4).X - hoseiX, statusEtc(4).Y - hoseiY, wakuFont, 0)
                    DrawStringPer(g, wakuFont, wakuBrush, WakuXml(i).text, points(0).X, points(0).Y, zoomPer, fontZoomPer)
                Next
                For i As Integer = 0 To WakuXml.TextCount - 1
                    WakuXml.TextData(i).GetDrawTextPoint(points, statusEtc(4).X - hoseiX, statusEtc(4).Y - hoseiY, wakuFont, 0)
                    DrawStringPer(g, wakuFont, wakuBrush, WakuXml.TextData(i).text, points(0).X, points(0).Y, zoomPer, fontZoomPer)
                Next
                For i As Integer = 0 To WakuXml.LineCount - 1
                    WakuXml.LineData(i).GetDrawLinePoint(points, statusEtc(4).X - hoseiX, statusEtc(4).Y - hoseiY, 0)
                    Using linePen As New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), lineWidth * WakuXml.LineData(i).perLineWidth)
                        DrawLinesPer(g, linePen, points, zoomPer)
                    End Using
                Next
                ' PreviewTempLineData lines are drawn with a fixed green pen of width 3,
                ' regardless of the frame style.
                For i As Integer = 0 To WakuXml.PreviewTempLineCount - 1
                    WakuXml.PreviewTempLineData(i).GetDrawLinePoint(points, statusEtc(4).X - hoseiX, statusEtc(4).Y - hoseiY, 0)
                    Using tempPen As New Pen(Color.Green, 3)
                        DrawLinesPer(g, tempPen, points, zoomPer)
                    End Using
                Next
            Case 2
                Dim framePoints(3) As PointF
                framePoints(0).X = statusEtc(3).X
                framePoints(0).Y = statusEtc(3).Y
                framePoints(1).X = statusEtc(3).X
                framePoints(1).Y = statusEtc(4).Y
                framePoints(2).X = statusEtc(4).X
                framePoints(2).Y = statusEtc(4).Y
                framePoints(3).X = statusEtc(4).X
                framePoints(3).Y = statusEtc(3).Y
                DrawPicPolygon(g, wakuPen, framePoints, zoomPer)
        End Select
L0:
        If wakuPen IsNot Nothing Then wakuPen.Dispose()
        If wakuBrush IsNot Nothing Then wakuBrush.Dispose()
        If wakuFont IsNot Nothing Then wakuFont.Dispose()
        If Err.Number <> 0 Then
            ErrorShori("frmMake-DrawPicWaku")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Mode 1 draws the text of every title from 1 to titleCount at its stored position; any other
    ''' Mode draws a 1-unit rectangle around the measured text of title TitleIndex at preview zoom.
    ''' </summary>
    Friend Sub DrawPicTitle(ByRef g As Graphics, Mode As Integer, TitleIndex As Integer, eTargetForm As genumTargetForm)
        Dim hoseiX As Single
        Dim hoseiY As Single
        On Error GoTo L1
        Dim titlePen As Pen = Nothing
        Dim titleBrush As Brush = Nothing
        Dim titleFont As Font = Nothing
        Dim zoomPer As Double
        Select Case Mode
            Case 1
                Dim fontSize As Single
                For i As Integer = 1 To titleCount
                    Select Case eTargetForm
                        Case genumTargetForm.ePrinter
                            fontSize = statusTitle(i).FontSize
                            zoomPer = 1
                            g.PageUnit = GraphicsUnit.Millimeter
                            hoseiX = gwPrintHoseiX
                            hoseiY = gwPrintHoseiY
                        Case genumTargetForm.ePreview
                            ' Preview and other targets scale the font size here and call the
                            ' DrawStringPer overload without a font zoom, so the size is scaled
                            ' once.
                            fontSize = statusTitle(i).FontSize * printPaperScale
                            zoomPer = 1 * gwConvertMmToInch * g.DpiX * printPaperScale
                        Case Else
                            fontSize = statusTitle(i).FontSize * printPaperScale
                            zoomPer = 1 * gwConvertMmToInch * g.DpiX * printPaperScale
                    End Select
                    Dim style As FontStyle = Nothing
                    If statusTitle(i).FontStrikethrough Then style = style Or FontStyle.Strikeout
                    If statusTitle(i).FontBold Then style = style Or FontStyle.Bold
                    If statusTitle(i).FontItalic Then style = style Or FontStyle.Italic
                    If statusTitle(i).FontUnderline Then style = style Or FontStyle.Underline
                    titleFont = New Font(statusTitle(i).FontName, fontSize, style)
                    titleBrush = New SolidBrush(ColorTranslator.FromOle(statusTitle(i).FontColor))
                    ' Printer positions are millimetres minus the print offsets; the offsets stay
                    ' 0 for other targets.
                    DrawStringPer(g, titleFont, titleBrush, statusTitle(i).Sonota, statusTitle(i).X - hoseiX, statusTitle(i).Y - hoseiY, zoomPer)
                Next
            Case Else
                zoomPer = 1 * gwConvertMmToInch * g.DpiX * printPaperScale
                Dim style As FontStyle = Nothing
                If statusTitle(TitleIndex).FontStrikethrough Then style = style Or FontStyle.Strikeout
                If statusTitle(TitleIndex).FontBold Then style = style Or FontStyle.Bold
                If statusTitle(TitleIndex).FontItalic Then style = style Or FontStyle.Italic
                If statusTitle(TitleIndex).FontUnderline Then style = style Or FontStyle.Underline
                titleFont = New Font(statusTitle(TitleIndex).FontName, statusTitle(TitleIndex).FontSize, style)
                titlePen = New Pen(ColorTranslator.FromOle(statusTitle(TitleIndex).FontColor), 1)
                ' The box size comes from the text measured in millimetres, placed at the title's
                ' position and zoomed together with it.
                Dim textHeight As Single = GetTextHeightMM(statusTitle(TitleIndex).Sonota, titleFont)
                Dim textWidth As Single = GetTextWidthMM(statusTitle(TitleIndex).Sonota, titleFont)
                Dim points As PointF() = {
                    New PointF(statusTitle(TitleIndex).X, statusTitle(TitleIndex).Y),
                    New PointF(statusTitle(TitleIndex).X + textWidth, statusTitle(TitleIndex).Y),
                    New PointF(statusTitle(TitleIndex).X + textWidth, statusTitle(TitleIndex).Y + textHeight),
                    New PointF(statusTitle(TitleIndex).X, statusTitle(TitleIndex).Y + textHeight)}
                DrawPicPolygon(g, titlePen, points, zoomPer)
        End Select
L1:
        If titlePen IsNot Nothing Then titlePen.Dispose()
        If titleBrush IsNot Nothing Then titleBrush.Dispose()
        If titleFont IsNot Nothing Then titleFont.Dispose()
        If Err.Number <> 0 Then
            ErrorShori("frmMake-DrawPicTitle")
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Draws the HouiXml text and lines at the statusEtc(2) position, rotated by
    ''' statusEtc(2).Angle, which is negated and divided by wDegToRad once for every item. Mode 1
    ''' styles text and lines for the target and subtracts the print offsets only on the printer;
    ''' any other Mode draws just the lines with a 1-unit pen, at preview zoom for the preview and
    ''' zoom 1 otherwise.
    ''' </summary>
    Friend Sub DrawPicHoui(ByRef g As Graphics, Mode As Integer, eTargetForm As genumTargetForm)
        Dim hoseiX As Single
        Dim hoseiY As Single
        On Error GoTo L2
        Dim houiBrush As Brush = Nothing
        Dim houiFont As Font = Nothing
        Dim zoomPer As Double
        Dim fontZoomPer As Single
        Dim lineWidth As Single
        Dim angleRad As Single = CSng(-statusEtc(2).Angle / wDegToRad)
        Select Case Mode
            Case 1
                Dim fontSize As Single
                Select Case eTargetForm
                    Case genumTargetForm.ePrinter
                        fontSize = statusEtc(2).FontSize
                        zoomPer = 1
                        fontZoomPer = 1
                        lineWidth = CSng(gwLineWidthMM)
                        hoseiX = gwPrintHoseiX
                        hoseiY = gwPrintHoseiY
                    Case genumTargetForm.ePreview
                        fontSize = statusEtc(2).FontSize
                        zoomPer = 1 * gwConvertMmToInch * g.DpiX * printPaperScale
                        fontZoomPer = printPaperScale
                        lineWidth = gwLineWidth * printPaperScale
                    Case Else
                        fontSize = statusEtc(2).FontSize
                        zoomPer = 1
                        fontZoomPer = 1
                        lineWidth = 1
                End Select
                Dim style As FontStyle = Nothing
                If statusEtc(2).FontStrikethrough Then style = style Or FontStyle.Strikeout
                If statusEtc(2).FontBold Then style = style Or FontStyle.Bold
                If statusEtc(2).FontItalic Then style = style Or FontStyle.Italic
                If statusEtc(2).FontUnderline Then style = style Or FontStyle.Underline
                houiFont = New Font(statusEtc(2).FontName, fontSize, style)
                houiBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(2).FontColor))
                Dim points As PointF() = Nothing
                For i As Integer = 0 To HouiXml.TextCount - 1
                    HouiXml.TextData(i).GetDrawTextPoint(points, statusEtc(2).X - hoseiX, statusEtc(2).Y - hoseiY, houiFont, angleRad)
                    DrawStringPer(g, houiFont, houiBrush, HouiXml.TextData(i).text, points(0).X, points(0).Y, zoomPer, fontZoomPer)
                Next
                For i As Integer = 0 To HouiXml.LineCount - 1
                    HouiXml.LineData(i).GetDrawLinePoint(points, statusEtc(2).X - hoseiX, statusEtc(2).Y - hoseiY, angleRad)
                    ' Line color comes from statusEtc(3).IroOuter, the same setting the frame and
                    ' scale lines use.
                    Using linePen As New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), lineWidth * HouiXml.LineData(i).perLineWidth)
                        DrawLinesPer(g, linePen, points, zoomPer)
                    End Using
                Next
            Case Else
                Select Case eTargetForm
                    Case genumTargetForm.ePreview
                        zoomPer = 1 * gwConvertMmToInch * g.DpiX * printPaperScale
                    Case Else
                        zoomPer = 1
                End Select
                Dim points As PointF() = Nothing
                For i As Integer = 0 To HouiXml.LineCount - 1
                    HouiXml.LineData(i).GetDrawLinePoint(points, statusEtc(2).X, statusEtc(2).Y, angleRad)
                    Using linePen As New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), 1)
                        DrawLinesPer(g, linePen, points, zoomPer)
                    End Using
                Next
        End Select
L2:
        If houiBrush IsNot Nothing Then houiBrush.Dispose()
        If houiFont IsNot Nothing Then houiFont.Dispose()
        If Err.Number <> 0 Then
            ErrorShori("frmMake-DrawPicHoui")
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Draws the side labels of triangles. With SankakuNum + HenNum above 0 it draws label HenNum
    ''' of triangle SankakuNum alone; otherwise labels 0 to 3 of every triangle in group ZumNum.
    ''' Each label is placed at target(j), target.SLY(j) and rotated by target.SLA(j) × wDegToRad,
    ''' the inverse of the division used elsewhere.
    ''' </summary>
    Friend Sub DrawPicNamae(ByRef g As Graphics, ZumNum As Integer, SankakuNum As Integer, HenNum As Integer, eTargetForm As genumTargetForm)
        On Error Resume Next
        Dim textBrush As Brush = Nothing
        textBrush = New SolidBrush(ColorTranslator.FromOle(statusZumen(ZumNum).FontColor))
        Dim textFont As Font
        Dim zoomPer As Double = 1
        Dim fontZoomPer As Single = 1
        Dim hoseiX As Single
        Dim hoseiY As Single
        ' Font attributes come from statusZumen(ZumNum), except on the input screen, where
        ' statusInput supplies attributes and size; the text color always comes from statusZumen.
        Dim status As ClassObjectStatus = statusZumen(ZumNum)
        Dim fontSize As Single
        Select Case eTargetForm
            Case genumTargetForm.ePreview
                fontSize = statusZumen(ZumNum).FontSize
                fontZoomPer = printPaperScale
            Case genumTargetForm.eInput
                status = statusInput
                fontSize = status.FontSize
            Case genumTargetForm.ePrinter
                fontSize = statusZumen(ZumNum).FontSize
                ' This works out to gwConvertPixelToInch / (gwConvertMmToInch × printPaperScale),
                ' millimetres per pixel divided by the paper scale, so pixel-based label positions
                ' become millimetres: at 96 DPI and scale 1 about 0.2646.
                zoomPer = 1 / (1 * gwConvertMmToInch / gwConvertPixelToInch * printPaperScale)
                g.PageUnit = GraphicsUnit.Millimeter
                hoseiX = gwPrintHoseiX
                hoseiY = gwPrintHoseiY
            Case Else
                fontSize = statusZumen(ZumNum).FontSize
        End Select
        Dim style As FontStyle = Nothing
        If status.FontStrikethrough Then style = style Or FontStyle.Strikeout
        If status.FontBold Then style = style Or FontStyle.Bold
        If status.FontItalic Then style = style Or FontStyle.Italic
        If status.FontUnderline Then style = style Or FontStyle.Underline
        textFont = New Font(status.FontName, fontSize, style)

        ' DrawPicSankaku passes 0 for both, so it always takes the loop that labels the whole
        ' group.
        If SankakuNum + HenNum > 0 Then
            Dim target As ClassSankaku = Sankaku(SankakuNum)
            If Len(target.GetBangouText(HenNum)) > 0 Then
                DrawStringAnglePer(g, textFont, textBrush, target.GetBangouText(HenNum), target(HenNum), target.SLY(HenNum), target.SLA(HenNum) * wDegToRad, zoomPer, fontZoomPer, hoseiX, hoseiY)
            End If
        Else
            For i As Integer = sankakuCount(ZumNum) + 1 To sankakuCount(ZumNum + 1)
                Dim target As ClassSankaku = Sankaku(i)
                For j As Integer = 0 To 3
                    Dim bangou As String
                    Select Case j
                        Case 0
                            bangou = target.Bangou0
                        Case 1
                            bangou = target.Bangou1
                        Case 2
                            bangou = target.Bangou2
                        Case Else
                            bangou = target.Bangou3
                    End Select
                    ' A label is drawn only when its text is non-empty and neither position value
                    ' is -1.
                    If Len(bangou) > 0 AndAlso target(j) <> -1 AndAlso Not (target.SLY(j) = -1) Then
                        DrawStringAnglePer(g, textFont, textBrush, bangou, target(j), target.SLY(j), target.SLA(j) * wDegToRad, zoomPer, fontZoomPer, hoseiX, hoseiY)
                    End If
                Next
            Next
        End If
        ' Under On Error Resume Next a failing label is skipped and drawing continues; cleanup and
        ' reporting still run here.
        If textBrush IsNot Nothing Then textBrush.Dispose()
        If textFont IsNot Nothing Then textFont.Dispose()
        If Err.Number <> 0 Then
            ErrorShori("frmMake-DrawPicNamae")
        End If
    End Sub

    ''' <summary>
    ''' Returns a new brush that the caller must dispose. Index 1 gives a solid background brush, 2
    ''' to 7 hatch patterns in oleColor over a background, and any other index a solid oleColor
    ''' brush; bScreen picks the window color as background for screen output and white for paper.
    ''' For example, index 4 gives forward-diagonal lines.
    ''' </summary>
    Friend Function GetBrushHatchStyle(oleColor As Integer, index As Integer, bScreen As Boolean) As Brush
        Dim hatchBrush As Brush
        Dim backColor As Color
        If bScreen Then
            backColor = SystemColors.Window
        Else
            backColor = Color.White
        End If
        Select Case index
            Case 1
                hatchBrush = New SolidBrush(backColor)
            Case 2
                hatchBrush = New HatchBrush(HatchStyle.Horizontal, ColorTranslator.FromOle(oleColor), backColor)
            Case 3
                hatchBrush = New HatchBrush(HatchStyle.Vertical, ColorTranslator.FromOle(oleColor), backColor)
            Case 4
                hatchBrush = New HatchBrush(HatchStyle.ForwardDiagonal, ColorTranslator.FromOle(oleColor), backColor)
            Case 5
                hatchBrush = New HatchBrush(HatchStyle.BackwardDiagonal, ColorTranslator.FromOle(oleColor), backColor)
            Case 6
                hatchBrush = New HatchBrush(HatchStyle.Cross, ColorTranslator.FromOle(oleColor), backColor)
            Case 7
                hatchBrush = New HatchBrush(HatchStyle.DiagonalCross, ColorTranslator.FromOle(oleColor), SystemColors.Window)
            Case Else
                hatchBrush = New SolidBrush(ColorTranslator.FromOle(oleColor))
        End Select
        Return hatchBrush
    End Function

    ''' <summary>
    ''' Marks with 6-pixel red dots the start point of each side in the edited group, except sides
    ''' currentHen and currentHen + 1, using the input-screen view transform with no rotation. It
    ''' draws on frmMake.picMain's image directly and invalidates the control to show the dots.
    ''' </summary>
    Friend Sub DrawPicSelectPoint()
        Using gra As Graphics = Graphics.FromImage(mdlSankaku.frmMake.picMain.Image)
            Using pointBrush As Brush = New SolidBrush(Color.Red)
                For i As Integer = henCount(gnEditSankakuGunIndex - 1) + 1 To currentHen - 1
                    DrawCircle(gra, pointBrush, CSng(Hen(i).x1) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(i).y1) / viewScale, 6)
                Next
                For i As Integer = currentHen + 2 To henCount(gnEditSankakuGunIndex)
                    DrawCircle(gra, pointBrush, CSng(Hen(i).x1) / viewScale - viewPointCenterX, viewPointCenterY - CSng(Hen(i).y1) / viewScale, 6)
                Next
            End Using
        End Using
        mdlSankaku.frmMake.picMain.Invalidate()
    End Sub

    ''' <summary>
    ''' Draws a segment and stores its end in mwLineBeforeX2/Y2 so the one-point overload can
    ''' continue from it.
    ''' </summary>
    Friend Sub DrawLine(ByRef g As Graphics, ByRef p As Pen, x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        g.DrawLine(p, CSng(x1), CSng(y1), CSng(x2), CSng(y2))
        mwLineBeforeX2 = CSng(x2)
        mwLineBeforeY2 = CSng(y2)
    End Sub

    ''' <summary>
    ''' Continues from the end stored by the previous DrawLine or DrawLinePer call, so a two-point
    ''' call must come first.
    ''' </summary>
    Friend Sub DrawLine(ByRef g As Graphics, ByRef p As Pen, x1 As Double, y1 As Double)
        g.DrawLine(p, mwLineBeforeX2, mwLineBeforeY2, CSng(x1), CSng(y1))
        mwLineBeforeX2 = CSng(x1)
        mwLineBeforeY2 = CSng(y1)
    End Sub

    ''' <summary>
    ''' Coordinates are multiplied by ZoomPer before drawing, and the stored end point is the zoomed
    ''' value, so a following one-point call must use the same zoom.
    ''' </summary>
    Friend Sub DrawLinePer(ByRef g As Graphics, ByRef p As Pen, x1 As Double, y1 As Double, x2 As Double, y2 As Double, ZoomPer As Double)
        g.DrawLine(p, CSng(x1 * ZoomPer), CSng(y1 * ZoomPer), CSng(x2 * ZoomPer), CSng(y2 * ZoomPer))
        mwLineBeforeX2 = CSng(x2 * ZoomPer)
        mwLineBeforeY2 = CSng(y2 * ZoomPer)
    End Sub

    Friend Sub DrawLinePer(ByRef g As Graphics, ByRef p As Pen, x1 As Double, y1 As Double, ZoomPer As Double)
        g.DrawLine(p, mwLineBeforeX2, mwLineBeforeY2, CSng(x1 * ZoomPer), CSng(y1 * ZoomPer))
        mwLineBeforeX2 = CSng(x1 * ZoomPer)
        mwLineBeforeY2 = CSng(y1 * ZoomPer)
    End Sub

    ''' <summary>
    ''' Scales the caller's array in place before drawing, unlike FillPicPolygon and DrawPicPolygon,
    ''' which copy; drawing the same array again would zoom it twice.
    ''' </summary>
    Friend Sub DrawLinesPer(ByRef g As Graphics, ByRef p As Pen, ps As PointF(), ZoomPer As Double)
        For i As Integer = 0 To ps.Length - 1
            ps(i).X = CSng(ps(i).X * ZoomPer)
            ps(i).Y = CSng(ps(i).Y * ZoomPer)
        Next
        g.DrawLines(p, ps)
    End Sub

    Friend Sub DrawString(ByRef g As Graphics, ByRef fnt As Font, ByRef p As Brush, s As String, x1 As Double, y1 As Double)
        ' Anti-aliasing is set on the Graphics and stays set after return.
        g.TextRenderingHint = TextRenderingHint.AntiAlias
        'Mono は PageUnit がミリでも文字の位置をポイントで置くので、原点を移して (0, 0) に描く
        g.TranslateTransform(CSng(x1), CSng(y1))
        g.DrawString(s, fnt, p, 0, 0)
        ' Translating back by the same amount restores whatever transform the caller had.
        g.TranslateTransform(-CSng(x1), -CSng(y1))
    End Sub

    ''' <summary>
    ''' Zooms only the position; the font size is used as given.
    ''' </summary>
    Friend Sub DrawStringPer(ByRef g As Graphics, ByRef fnt As Font, ByRef p As Brush, s As String, x1 As Double, y1 As Double, ZoomPer As Double)
        DrawString(g, fnt, p, s, x1 * ZoomPer, y1 * ZoomPer)
    End Sub

    ''' <summary>
    ''' Rebuilds the font at fnt.Size × FontZoomPer with the same name and style so text scales with
    ''' the preview; e.g. a 10-point font at printPaperScale 0.5 is drawn at 5 points. The temporary
    ''' font is disposed after drawing.
    ''' </summary>
    Friend Sub DrawStringPer(ByRef g As Graphics, ByRef fnt As Font, ByRef p As Brush, s As String, x1 As Double, y1 As Double, ZoomPer As Double, FontZoomPer As Single)
        Dim style As FontStyle = Nothing
        If fnt.Strikeout Then style = style Or FontStyle.Strikeout
        If fnt.Bold Then style = style Or FontStyle.Bold
        If fnt.Italic Then style = style Or FontStyle.Italic
        If fnt.Underline Then style = style Or FontStyle.Underline
        Using zoomFont As New Font(fnt.Name, fnt.Size * FontZoomPer, style)
            DrawString(g, zoomFont, p, s, x1 * ZoomPer, y1 * ZoomPer)
        End Using
    End Sub

    ''' <summary>
    ''' The angle is in degrees and negated for RotateTransform, which turns clockwise on a y-down
    ''' surface, so positive angles turn text counterclockwise. ResetTransform afterwards clears the
    ''' whole transform, not only the rotation.
    ''' </summary>
    Friend Sub DrawStringAngle(ByRef g As Graphics, ByRef fnt As Font, ByRef p As Brush, s As String, x As Double, y As Double, angle As Double)
        If angle = 0 Then
            DrawString(g, fnt, p, s, x, y)
        Else
            g.TextRenderingHint = TextRenderingHint.AntiAlias
            g.TranslateTransform(CSng(x), CSng(y))
            g.RotateTransform(CSng(-angle))
            DrawString(g, fnt, p, s, 0, 0)
            g.ResetTransform()
        End If
    End Sub

    ''' <summary>
    ''' Zooms the position and then subtracts the print offsets, which are therefore in output
    ''' units, millimetres on the printer, and rebuilds the font at the zoomed size as DrawStringPer
    ''' does. The early Return inside Using still disposes zoomFont.
    ''' </summary>
    Friend Sub DrawStringAnglePer(ByRef g As Graphics, ByRef fnt As Font, ByRef p As Brush, s As String, x As Double, y As Double, angle As Double, ZoomPer As Double, FontZoomPer As Single, PrintHoseiX As Single, PrintHoseiY As Single)
        Dim style As FontStyle = Nothing
        If fnt.Strikeout Then style = style Or FontStyle.Strikeout
        If fnt.Bold Then style = style Or FontStyle.Bold
        If fnt.Italic Then style = style Or FontStyle.Italic
        If fnt.Underline Then style = style Or FontStyle.Underline
        Using zoomFont As New Font(fnt.Name, fnt.Size * FontZoomPer, style)
            If angle = 0 Then
                DrawString(g, zoomFont, p, s, x * ZoomPer - PrintHoseiX, y * ZoomPer - PrintHoseiY)
                Return
            End If
            g.TextRenderingHint = TextRenderingHint.AntiAlias
            g.TranslateTransform(CSng(x * ZoomPer - PrintHoseiX), CSng(y * ZoomPer - PrintHoseiY))
            g.RotateTransform(CSng(-angle))
            DrawString(g, zoomFont, p, s, 0, 0)
            g.ResetTransform()
        End Using
    End Sub

    ''' <summary>
    ''' r is the diameter: the ellipse fills an r × r box centred on (x1, y1).
    ''' </summary>
    Friend Sub DrawCircle(ByRef g As Graphics, ByRef b As Brush, x1 As Double, y1 As Double, r As Double)
        g.FillEllipse(b, CSng(x1 - r / 2), CSng(y1 - r / 2), CSng(r), CSng(r))
    End Sub

    ''' <summary>
    ''' Only the centre is zoomed; the diameter stays r.
    ''' </summary>
    Friend Sub DrawCirclePer(ByRef g As Graphics, ByRef b As Brush, x1 As Double, y1 As Double, r As Double, ZoomPer As Double)
        g.FillEllipse(b, CSng(x1 * ZoomPer - r / 2), CSng(y1 * ZoomPer - r / 2), CSng(r), CSng(r))
    End Sub

    ''' <summary>
    ''' Zooms the box corner and size, with separate factors for width and height; the corner x1 −
    ''' r/2 is taken before zooming, so the circle stays centred on the zoomed (x1, y1) only when
    ''' rZoomPer equals ZoomPer.
    ''' </summary>
    Friend Sub DrawCirclePer(ByRef g As Graphics, ByRef b As Brush, x1 As Double, y1 As Double, r As Double, ZoomPer As Double, rZoomPer As Double)
        g.FillEllipse(b, CSng((x1 - r / 2) * ZoomPer), CSng((y1 - r / 2) * ZoomPer), CSng(r * ZoomPer), CSng(r * rZoomPer))
    End Sub

    ''' <summary>
    ''' A Nothing brush falls back to black; a failure is reported through ErrorShori and the caller
    ''' continues.
    ''' </summary>
    Friend Sub FillPicPolygon(ByRef g As Graphics, ps As PointF(), b As Brush)
        On Error Resume Next
        If b Is Nothing Then
            b = Brushes.Black
        End If
        g.FillPolygon(b, ps)
        If Err.Number <> 0 Then
            ErrorShori("frmMake-FillPicPolygon")
        End If
    End Sub

    ''' <summary>
    ''' Copies the points into a new zoomed array, leaving the caller's array unchanged.
    ''' </summary>
    Friend Sub FillPicPolygon(ByRef g As Graphics, ps As PointF(), b As Brush, ZoomPer As Double)
        Dim zoomPoints(ps.Length - 1) As PointF
        For i As Integer = 0 To ps.Length - 1
            zoomPoints(i) = New PointF(CSng(ps(i).X * ZoomPer), CSng(ps(i).Y * ZoomPer))
        Next
        FillPicPolygon(g, zoomPoints, b)
    End Sub

    ''' <summary>
    ''' DrawPolygon closes the outline itself, so callers pass only the corners; a Nothing pen falls
    ''' back to black.
    ''' </summary>
    Friend Sub DrawPicPolygon(ByRef g As Graphics, p As Pen, ps As PointF())
        On Error Resume Next
        If p Is Nothing Then
            p = Pens.Black
        End If
        g.DrawPolygon(p, ps)
        If Err.Number <> 0 Then
            ErrorShori("frmMake-DrawPicPolygon")
        End If
    End Sub

    ''' <summary>
    ''' Copies the points into a new zoomed array, leaving the caller's array unchanged.
    ''' </summary>
    Friend Sub DrawPicPolygon(ByRef g As Graphics, p As Pen, ps As PointF(), ZoomPer As Double)
        Dim zoomPoints(ps.Length - 1) As PointF
        For i As Integer = 0 To ps.Length - 1
            zoomPoints(i) = New PointF(CSng(ps(i).X * ZoomPer), CSng(ps(i).Y * ZoomPer))
        Next
        DrawPicPolygon(g, p, zoomPoints)
    End Sub

End Module
