' Builds a PDF of the current drawing after the user picks a target file in a save dialog, and
' returns the saved path, or an empty string when nothing was written. FileSave resolves a folder
' and a default name, then draws onto one C1PdfDocument. It draws the figures and their labels,
' the area tables, the scale bar, the orientation mark, the frame and the titles, each only when
' its bit is set in gePrintStatus. Every DrawPic* routine reads its layout from shared status
' arrays and converts millimetre coordinates to PDF points through the *Per helpers at the end.
' The gwPrintHoseiX/Y offsets are zeroed before drawing and again afterwards, so all of these
' routines see the same zero shift. Most routines log failures through ErrorShori instead of
' raising them.
Option Strict Off
Option Explicit On

Imports C1.C1Pdf


Public Class ClassFileSavePdf
    ''' <summary>
    ''' Folder part of the target path. The getter concatenates it directly with msFileName, so the
    ''' separator must already be part of it (the setter stores the AddYenMark result).
    ''' </summary>
    Private msFilePath As String = ""
    ''' <summary>
    ''' File name only, with the extension once it has passed through the setter or the dialog.
    ''' </summary>
    Private msFileName As String = ""
    ''' <summary>
    ''' Lower-case extension that the setter and the dialog result are checked against and appended
    ''' to.
    ''' </summary>
    Private msFileExtension As String = ".pdf"
    ''' <summary>
    ''' Fallback folder, used when msFilePath is empty when FileSave starts.
    ''' </summary>
    Private msInitPath As String = ""

    ''' <summary>
    ''' Full target path, built by plain concatenation of folder and name; an empty value clears
    ''' both parts.
    ''' </summary>
    Friend Property FilePath() As String
        Get
            Return msFilePath & msFileName
        End Get
        Set(value As String)
            ' Splits a non-empty path into folder and name. For example, "C:\work\plan.txt" leaves
            ' a name of "plan.pdf".
            If value.Length > 0 Then
                msFilePath = MdlLand.AddYenMark(System.IO.Path.GetDirectoryName(value))
                msFileName = System.IO.Path.GetFileName(value)
                ' The upper-cased name is compared with the lower-case ".pdf", so the name is
                ' rebuilt from its base name plus ".pdf" whenever this test fails.
                If msFileName.ToUpper.EndsWith(msFileExtension) = False Then
                    msFileName = System.IO.Path.GetFileNameWithoutExtension(msFileName) & msFileExtension
                End If
            Else
                msFilePath = ""
                msFileName = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' Folder that FileSave falls back to when no folder has been set through FilePath.
    ''' </summary>
    Friend Property InitPath() As String
        Get
            Return msInitPath
        End Get
        Set(ByVal value As String)
            msInitPath = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the full path of the written PDF, or "" when the dialog is cancelled, CheckUsedFile
    ''' rejects the path, or an error was recorded. Because of On Error Resume Next, a failing step
    ''' is skipped and the remaining steps still run; only the Err check at the end turns a failure
    ''' into an empty result.
    ''' </summary>
    Friend Function FileSave() As String
        Dim oPdf As C1PdfDocument
        Dim iAns As Integer
        Dim iNo As Integer

        'エラー時の処理
        On Error Resume Next

        ' Folder resolution order: the stored folder, then InitPath if that is empty, then
        ' gsAppPath if the result does not exist on disk.
        If MdlLand.ThatsNull(msFilePath).Length = 0 Then msFilePath = msInitPath
        If System.IO.Directory.Exists(msFilePath) = False Then msFilePath = gsAppPath


        ' When no name is set, the name of the currently open drawing is offered first, without an
        ' extension (the dialog result gets ".pdf" appended later). Otherwise the first unused
        ' numbered "無題" name in the folder is taken.
        If msFileName = "" Then
            If sankakuFile(1).NowFileName.Length > 0 Then
                msFileName = System.IO.Path.GetFileNameWithoutExtension(sankakuFile(1).NowFileName)

            Else
                ' iNo starts at 0 and counts up until no file with that number exists. If 無題1.pdf
                ' and 無題2.pdf are already present, 無題3.pdf is chosen. iNo is reused later as a
                ' loop counter.
                While msFileName = ""
                    iNo += 1

                    If System.IO.File.Exists(msFilePath & "無題" & iNo.ToString & msFileExtension) = False Then
                        msFileName = "無題" & iNo.ToString & msFileExtension
                    End If
                End While
            End If
        End If

        'ファイルを名前をつけて保存ダイアログボックス表示
        Using cdlg As New SaveFileDialog
            ' OverwritePrompt makes the dialog ask before an existing file is chosen, so the later
            ' delete only removes a file the user agreed to replace.
            cdlg.OverwritePrompt = True
            cdlg.ValidateNames = True
            cdlg.Filter = "PDF文書 (*.Pdf)|*.Pdf"
            cdlg.FilterIndex = 0
            cdlg.InitialDirectory = msFilePath
            cdlg.FileName = msFileName
            If cdlg.ShowDialog() = DialogResult.OK Then
                ' Takes the chosen file apart the same way the FilePath setter does. Here the
                ' check is on the lower-cased name, so "plan.PDF" is kept, "plan" becomes
                ' "plan.pdf" and "plan.txt" becomes "plan.txt.pdf".
                msFilePath = MdlLand.AddYenMark(System.IO.Path.GetDirectoryName(MdlLand.ThatsNull(cdlg.FileName)))
                msFileName = System.IO.Path.GetFileName(MdlLand.ThatsNull(cdlg.FileName))
                If msFileName.ToLower.EndsWith(msFileExtension) = False Then
                    msFileName &= msFileExtension
                End If
            Else
                Return ""
            End If
        End Using

        ' If CheckUsedFile rejects the chosen path, nothing is deleted or written.
        If CheckUsedFile(msFilePath & msFileName) = False Then Return ""

        ' Any existing file is removed before C1PdfDocument.Save writes the new one.
        If System.IO.File.Exists(msFilePath & msFileName) Then
            System.IO.File.Delete(msFilePath & msFileName)
        End If

        oPdf = New C1PdfDocument

        ' Every DrawPic* routine shifts its coordinates by these offsets; zeroing them puts the
        ' PDF layout at the unshifted page positions.
        gwPrintHoseiX = 0
        gwPrintHoseiY = 0

        oPdf.Clear()
        ' Takes the paper kind from the preview's printer settings, then checks below whether the
        ' resulting page size matches the printer's paper size.
        oPdf.PaperKind = frmPreview.prnSetup.PageSettings.PaperSize.Kind

        ' Compares the truncated height in millimetres, and the truncated width, of the PDF page
        ' and of the printer paper. If either differs, the page size is set explicitly from the
        ' printer dimensions, converted to millimetres and then to points.
        If Int(oPdf.PageSize.Height * gwConvertPointToMm) <> Int(frmPreview.prnSetup.PageSettings.PaperSize.Height * gwConvertInchToMm) OrElse _
            Int(oPdf.PageSize.Width) <> Int(frmPreview.prnSetup.PageSettings.PaperSize.Width) Then
            ' Portrait keeps the printer width as the page width. Landscape swaps the two, so the
            ' page is wider than it is tall.
            If frmPreview.prnSetup.PageSettings.Landscape = False Then
                oPdf.PageSize = New SizeF(CSng(frmPreview.prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm / gwConvertPointToMm), CSng(frmPreview.prnSetup.PageSettings.PaperSize.Height * gwConvertInchToMm / gwConvertPointToMm))
            Else
                oPdf.PageSize = New SizeF(CSng(frmPreview.prnSetup.PageSettings.PaperSize.Height * gwConvertInchToMm / gwConvertPointToMm), CSng(frmPreview.prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm / gwConvertPointToMm))
            End If
        End If

        'PDFへ出力
        '図面印字
        If (gePrintStatus And gnPrintStatusZumen) = gnPrintStatusZumen Then
            ' geShowForm is switched to the PDF target only for the duration of TriangleNameItiAll
            ' and is set back to the preview right afterwards.
            geShowForm = genumTargetForm.ePdf
            TriangleNameItiAll()
            geShowForm = genumTargetForm.ePreview

            ' One figure per group, numbered 1 to sankakuGunCount. X is negated because
            ' DrawPicZumen subtracts X from each rotated point, so the figure ends up shifted by
            ' +statusZumen(n).X.
            For iNo = 1 To sankakuGunCount
                DrawPicZumen(oPdf, -statusZumen(iNo).X, statusZumen(iNo).Y, CSng(previewInputScale), 1, ThatsNullNumSingle(statusZumen(iNo).Angle), iNo)
                DrawPicNamae(oPdf, iNo)
            Next

        End If

        '表印字
        If ((gePrintStatus And gnPrintStatusHyou) = gnPrintStatusHyou) Then
            ' With HyouKazu = 0 there is one table per group plus a summary table after them. For
            ' example, 3 groups give tables 1 to 3 and the summary at index 4. Otherwise HyouKazu
            ' - 1 ordinary tables are drawn and the summary is table HyouKazu; for HyouKazu = 3
            ' that is tables 1 and 2 and the summary at index 3.
            Dim iHyouNum As Integer
            If HyouKazu = 0 Then
                iHyouNum = sankakuGunCount
            Else
                iHyouNum = HyouKazu - 1
            End If

            For iNo = 1 To iHyouNum
                ' Mode 7 sets bits 1, 2 and 4, so the header, the body rows and the total row are
                ' all drawn.
                DrawPicHyou(oPdf, Hyou(iNo), statusHyou(iNo).Retusu, statusHyou(iNo).X, statusHyou(iNo).Y, 7, iNo)
            Next
            DrawPicHyou(oPdf, HyouSoukatu, statusHyou(iHyouNum + 1).Retusu, statusHyou(iHyouNum + 1).X, statusHyou(iHyouNum + 1).Y, 7, iHyouNum + 1)

        End If

        '縮尺印字
        If ((gePrintStatus And gnPrintStatusScale) = gnPrintStatusScale) Then
            ' Zs is the preview scale divided by 1000. For example, 500 gives 0.5, which
            ' DrawPicScale multiplies back up for its labels.
            DrawPicScale(oPdf, statusEtc(1).X, statusEtc(1).Y, CSng(previewInputScale * 0.001), statusEtc(1).Angle)
        End If

        '方位記号印字
        If ((gePrintStatus And gnPrintStatusHoui) = gnPrintStatusHoui) Then
            DrawPicHoui(oPdf)
        End If

        '枠印字
        If ((gePrintStatus And gnPrintStatusWaku) = gnPrintStatusWaku) Then
            DrawPicWaku(oPdf)
        End If

        'タイトル印字
        If ((gePrintStatus And gnPrintStatusTitle) = gnPrintStatusTitle) Then
            DrawPicTitle(oPdf, 1)
        End If

        '保存
        oPdf.Save(msFilePath & msFileName)


        ' Offsets are left at zero afterwards, so later users of these globals do not inherit a
        ' shift from this routine.
        gwPrintHoseiX = 0
        gwPrintHoseiY = 0

        ' Asks whether to open the new PDF, shows where it was saved, and reminds the user that
        ' the PDF cannot be reopened by the application, so a save in the native .he2 format is
        ' still needed.
        iAns = MsgBox("処理が終了しました。" & vbCrLf & "作成したPDFファイルを表示しますか？" & vbCrLf & vbCrLf & "保存した場所：" & vbCrLf & "　" & msFilePath & msFileName & vbCrLf & vbCrLf & "<メモ>" & vbCrLf & "　PDF形式で保存したファイルを求積ランド３で開くことができません。" & vbCrLf & "　求積ランド形式（.he2）での保存も忘れずに行ってください。", vbYesNo, gsMessageboxTitle)

        If iAns = vbYes Then
            ' On Yes, the saved path is passed to ExecuteFile with a maximized window style.
            Call ExecuteFile(msFilePath & msFileName, False, ProcessWindowStyle.Maximized)
        End If

        ' Err still holds any error that Resume Next skipped over earlier in this routine; in that
        ' case it is logged and an empty path is returned.
        If Err.Number = 0 Then
            FileSave = msFilePath & msFileName
        Else
            Call ErrorShori("ClassFileSavePdf-FileSave")
            FileSave = ""
        End If

    End Function
    ''' <summary>
    ''' Draws one figure group. Each point is rotated by Ang, divided by the scale, and offset by X
    ''' and Y, with the Y axis flipped; the *Per helpers then turn millimetres into points. Bit 0 of
    ''' HyoujiSettei chooses between drawing every triangle edge and drawing only the outer
    ''' boundary. Mode is not read here.
    ''' </summary>
    Private Sub DrawPicZumen(ByRef pd As C1PdfDocument,
        ByVal X As Single, ByVal Y As Single, ByVal Zs As Single, ByVal Mode As Integer, ByVal Ang As Single, ByVal SankakuNum As Integer)


        Dim p As Pen
        Dim b As System.Drawing.Brush = Nothing
        Dim LineWidthPoint As Single
        Dim asin As Double
        Dim acos As Double

        'エラー時の処理
        On Error GoTo L0
        On Error Resume Next

        ' Converts degrees to radians. The pair (x*cos + y*sin, y*cos - x*sin) used below rotates
        ' each point by this angle.
        Ang = Ang / (180 / 3.14159265358979)
        asin = Math.Sin(Ang)
        acos = Math.Cos(Ang)

        LineWidthPoint = gwLineWidthMM * gwConvertMmToPoint

        ' The outline pen uses the group's outer colour and the global line width converted from
        ' millimetres to points.
        p = New Pen(ColorTranslator.FromOle(statusZumen(SankakuNum).IroOuter), LineWidthPoint)     '実線指定
        p.DashStyle = Drawing2D.DashStyle.Solid

        ' Fill brush for the group's inner colour and hatch style. It may stay Nothing, which is
        ' why disposal is guarded.
        b = GetBrushHatchStyle(statusZumen(SankakuNum).IroInner, statusZumen(SankakuNum).IroStyle, False)


        '1ミリ当たりのドット数を求める
        Dim ZoomRate As Double = gwConvertMmToPoint
        ' The incoming scale is divided by 1000. With a scale of 500, Zs = 0.5, so a coordinate of
        ' 10 becomes 20 before offsets, and that value is treated as millimetres by ZoomRate.
        Zs = Zs * 0.001 '(左の印刷倍率項目）
        X = X + gwPrintHoseiX
        Y = Y - gwPrintHoseiY

        Select Case (statusZumen(SankakuNum).HyoujiSettei And &H1)
            Case 0  '外寸
                If statusZumen(SankakuNum).IroStyle <> 1 Then
                    ' Hen entries henCount(n)+1 to henCount(n+1) belong to group n, so the array
                    ' gets henCount(n+1) - henCount(n) elements. For henCount(1) = 0 and
                    ' henCount(2) = 4 it holds Hen(1) to Hen(4) in slots 0 to 3.
                    Dim aPoint(henCount(SankakuNum + 1) - (henCount(SankakuNum) + 1)) As PointF
                    For i As Integer = (henCount(SankakuNum) + 1) To henCount(SankakuNum + 1)

                        aPoint(i - (henCount(SankakuNum) + 1)).X = CSng((Hen(i).x1 * acos + Hen(i).y1 * asin) / Zs - X)
                        aPoint(i - (henCount(SankakuNum) + 1)).Y = CSng(Y - (Hen(i).y1 * acos - Hen(i).x1 * asin) / Zs)
                    Next
                    ' The fill is drawn before the outlines so the lines stay visible on top. An
                    ' IroStyle of 1 skips the fill entirely.
                    FillPicPolygon(pd, aPoint, b, ZoomRate)
                End If
                ' First draws edge 1 to 2 of the group's first triangle. The loop then draws edges
                ' 2 to 3, 3 to 1 and 1 to 2 of every triangle in sankakuCount(n)+1 to
                ' sankakuCount(n+1).
                DrawLinePer(pd, p, (Sankaku(sankakuCount(SankakuNum) + 1).x1 * acos + Sankaku(sankakuCount(SankakuNum) + 1).y1 * asin) / Zs - X, Y - (Sankaku(sankakuCount(SankakuNum) + 1).y1 * acos - Sankaku(sankakuCount(SankakuNum) + 1).x1 * asin) / Zs, (Sankaku(sankakuCount(SankakuNum) + 1).x2 * acos + Sankaku(sankakuCount(SankakuNum) + 1).y2 * asin) / Zs - X, Y - (Sankaku(sankakuCount(SankakuNum) + 1).y2 * acos - Sankaku(sankakuCount(SankakuNum) + 1).x2 * asin) / Zs, ZoomRate)
                For i As Integer = (sankakuCount(SankakuNum) + 1) To sankakuCount(SankakuNum + 1)

                    DrawLinePer(pd, p, (Sankaku(i).x2 * acos + Sankaku(i).y2 * asin) / Zs - X, Y - (Sankaku(i).y2 * acos - Sankaku(i).x2 * asin) / Zs, (Sankaku(i).x3 * acos + Sankaku(i).y3 * asin) / Zs - X, Y - (Sankaku(i).y3 * acos - Sankaku(i).x3 * asin) / Zs, ZoomRate)
                    DrawLinePer(pd, p, (Sankaku(i).x3 * acos + Sankaku(i).y3 * asin) / Zs - X, Y - (Sankaku(i).y3 * acos - Sankaku(i).x3 * asin) / Zs, (Sankaku(i).x1 * acos + Sankaku(i).y1 * asin) / Zs - X, Y - (Sankaku(i).y1 * acos - Sankaku(i).x1 * asin) / Zs, ZoomRate)
                    DrawLinePer(pd, p, (Sankaku(i).x1 * acos + Sankaku(i).y1 * asin) / Zs - X, Y - (Sankaku(i).y1 * acos - Sankaku(i).x1 * asin) / Zs, (Sankaku(i).x2 * acos + Sankaku(i).y2 * asin) / Zs - X, Y - (Sankaku(i).y2 * acos - Sankaku(i).x2 * asin) / Zs, ZoomRate)
                Next
            Case 1  '内寸
                If statusZumen(SankakuNum).IroStyle <> 1 Then
                    Dim aPoint(henCount(SankakuNum + 1) - (henCount(SankakuNum) + 1)) As PointF
                    For i As Integer = (henCount(SankakuNum) + 1) To henCount(SankakuNum + 1)

                        aPoint(i - (henCount(SankakuNum) + 1)).X = CSng((Hen(i).x1 * acos + Hen(i).y1 * asin) / Zs - X)
                        aPoint(i - (henCount(SankakuNum) + 1)).Y = CSng(Y - (Hen(i).y1 * acos - Hen(i).x1 * asin) / Zs)
                    Next

                    FillPicPolygon(pd, aPoint, b, ZoomRate)
                End If
                ' Boundary-only mode: an edge is drawn only if no edge in the same group runs the
                ' opposite way, comparing ends rounded to 2 decimals. Edges (0,0)-(5,0) and
                ' (5,0)-(0,0) cancel each other, so shared inner edges vanish and only the outer
                ' boundary remains.
                For j As Integer = henCount(SankakuNum) + 1 To henCount(SankakuNum + 1)
                    Dim ib As Boolean = True
                    For i As Integer = henCount(SankakuNum) + 1 To henCount(SankakuNum + 1)
                        If Round(Hen(j).x1, 2) = Round(Hen(i).x2, 2) Then
                            If Round(Hen(j).x2, 2) = Round(Hen(i).x1, 2) Then
                                If Round(Hen(j).y1, 2) = Round(Hen(i).y2, 2) Then
                                    If Round(Hen(j).y2, 2) = Round(Hen(i).y1, 2) Then
                                        ib = False
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If ib Then DrawLinePer(pd, p, (Hen(j).x1 * acos + Hen(j).y1 * asin) / Zs - X, Y - (Hen(j).y1 * acos - Hen(j).x1 * asin) / Zs, (Hen(j).x2 * acos + Hen(j).y2 * asin) / Zs - X, Y - (Hen(j).y2 * acos - Hen(j).x2 * asin) / Zs, ZoomRate)
                Next

        End Select

        '選択点を表示
        If geAddSankaku = genumAddSankaku.ePointMode Then Call DrawPicSelectPoint()

' Reached both at normal completion and after an error, so the pen and brush are always disposed
' here.
L0:
        If p IsNot Nothing Then p.Dispose()
        If b IsNot Nothing Then b.Dispose()

        'エラー登録
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicZumen")
        End If

    End Sub
    ''' <summary>
    ''' Draws triangle labels for group ZumNum. If SankakuNum + HenNum &gt; 0, only the single label
    ''' HenNum of triangle SankakuNum is drawn. Otherwise all four label slots of every triangle in
    ''' the group are drawn. The label angles stored in SLA are radians and are converted to degrees
    ''' for the rotated drawing.
    ''' </summary>
    Friend Sub DrawPicNamae(ByRef pd As C1PdfDocument, ByVal ZumNum As Integer, Optional SankakuNum As Integer = 0, Optional HenNum As Integer = 0)
        Dim b As System.Drawing.Brush = Nothing
        Dim Zs As Single  '図の拡大率
        Dim ft As System.Drawing.Font
        Dim size As Single
        Dim cZoom As Double
        Dim px As Single
        Dim py As Single


        On Error Resume Next

        'ブラシを作成
        b = New SolidBrush(ColorTranslator.FromOle(statusZumen(ZumNum).FontColor))

        ' A value of 1 is passed as the font zoom, so labels keep the configured font size.
        Zs = 1


        size = statusZumen(ZumNum).FontSize
        cZoom = gwConvertMmToPoint

        '座標補正(キャンバス座標移動）
        Dim fnstyle As FontStyle
        fnstyle = FontStyle.Regular
        ' The print offsets are handed to DrawStringAnglePer, which subtracts them after scaling
        ' to points.
        px = gwPrintHoseiX
        py = gwPrintHoseiY
        If statusZumen(ZumNum).FontStrikethrough Then fnstyle = fnstyle Or FontStyle.Strikeout
        If statusZumen(ZumNum).FontBold Then fnstyle = fnstyle Or FontStyle.Bold
        If statusZumen(ZumNum).FontItalic Then fnstyle = fnstyle Or FontStyle.Italic
        If statusZumen(ZumNum).FontUnderline Then fnstyle = fnstyle Or FontStyle.Underline

        ' One font for all labels of the group, built from the group's name, size and style flags.
        ft = New Font(statusZumen(ZumNum).FontName, size, fnstyle)
        If (SankakuNum + HenNum) > 0 Then

            With Sankaku(SankakuNum)
                If Len(.GetBangouText(HenNum)) > 0 Then
                    DrawStringAnglePer(pd, ft, b, .GetBangouText(HenNum), .SLX(HenNum), .SLY(HenNum), .SLA(HenNum) * (180 / 3.14159265358979), cZoom, Zs, px, py)
                End If
            End With

        Else
            For iNo As Integer = sankakuCount(ZumNum) + 1 To sankakuCount(ZumNum + 1)
                With Sankaku(iNo)
                    ' Slots 0 to 3 map to Bangou0 to Bangou3. A slot is skipped when its text is
                    ' empty or when either SLX or SLY holds -1.
                    For i = 0 To 3
                        Dim sBango As String
                        Select Case i
                            Case 0 : sBango = .Bangou0
                            Case 1 : sBango = .Bangou1
                            Case 2 : sBango = .Bangou2
                            Case Else : sBango = .Bangou3
                        End Select
                        If Len(sBango) > 0 AndAlso .SLX(i) <> -1 AndAlso .SLY(i) <> -1 Then

                            DrawStringAnglePer(pd, ft, b, sBango, .SLX(i), .SLY(i), .SLA(i) * (180 / 3.14159265358979), cZoom, Zs, px, py)

                        End If
                    Next
                End With
            Next
        End If


        ' Disposed only on normal completion; an error is logged just below.
        If b IsNot Nothing Then b.Dispose()
        If ft IsNot Nothing Then ft.Dispose()

        'エラー登録
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicNamae")
        End If

    End Sub

    ''' <summary>
    ''' Draws one area table at (X, Y) in millimetres. Row 0 of HyouTarget is the header, rows 1 to
    ''' Rows-2 are the body, and the last row is the total. For example, Rows = 5 gives header 0,
    ''' body 1 to 3 and total 4. Bits of Mode choose the header (1), the body (2) and the total (4),
    ''' and bit &amp;H10 switches to summary-table alignment. Column positions in HyouPos are
    ''' multiples of the width of "国".
    ''' </summary>
    Friend Sub DrawPicHyou(ByRef pd As C1PdfDocument, ByVal HyouTarget As ClassHyou, ByVal Retusu As Integer, ByVal X As Single, ByVal Y As Single, ByVal Mode As Integer, ByVal HyouIndex As Integer)
        Dim TotalWidth As Double
        Dim p As System.Drawing.Pen = Nothing
        Dim b As System.Drawing.Brush = Nothing
        Dim ft As System.Drawing.Font = Nothing
        Dim fntsize As Single

        'DrawStringPer()ズーム倍率
        Dim ZoomRate As Double = 1
        Dim FontZoomRate As Single = 1

        Dim ColumnWidth As Double

        Dim s As String

        'エラー時の処理
        On Error GoTo L0


        ' 項目数
        Dim RowCount As Integer = HyouTarget.Rows

        ' 処理行数
        Dim iRow As Integer

        Dim TextY As Double  '今回の印刷座標

        Dim TextX As Double
        ' 行の高さ
        Dim RowHeight As Double

        ' 左側の空白区
        Dim MarginLeft As Double
        ' 右側の空白区
        Dim MarginRight As Double

        Dim Segment1Text As Double
        Dim fntsty As FontStyle

        Dim lnWidth As Single
        Dim TotalTextY As Double
        Dim blGokei As Boolean

        ' Leaves before any pen, brush or font is created, so nothing needs disposing. HyouPos(1)
        ' is checked whatever HyouIndex is.
        If Retusu < 1 Or RowCount < 0 Or HyouPos(1).TotalWidth <= 0 Then
            Exit Sub
        End If

        ' With 2 rows or fewer there is no body row between header and total, so nothing is drawn.
        If RowCount <= 2 Then
            Exit Sub
        End If


        fntsty = FontStyle.Regular
        If statusHyou(HyouIndex).FontStrikethrough Then fntsty = fntsty Or FontStyle.Strikeout
        If statusHyou(HyouIndex).FontBold Then fntsty = fntsty Or FontStyle.Bold
        If statusHyou(HyouIndex).FontItalic Then fntsty = fntsty Or FontStyle.Italic
        If statusHyou(HyouIndex).FontUnderline Then fntsty = fntsty Or FontStyle.Underline
        fntsize = statusHyou(HyouIndex).FontSize
        ZoomRate = gwConvertMmToPoint
        lnWidth = gwLineWidthMM * gwConvertMmToPoint    'ポイントに変換
        '座標補正(キャンバス座標移動）
        X = X - gwPrintHoseiX
        Y = Y - gwPrintHoseiY

        ' A font size of 0 is raised to 1 before the font is created.
        If fntsize = 0 Then fntsize = 1

        ft = New Font(statusHyou(HyouIndex).FontName, fntsize, fntsty)
        ' ColumnWidth is the width of one "国" in millimetres and is the unit for every ColNLeft
        ' and ColNText value.
        ColumnWidth = GetTextWidthMM("国", ft)
        RowHeight = GetTextHeightMM("国", ft)

        ' Row height is the average of the corrected line height (converted from pixels to mm) and
        ' the text height of "国".
        RowHeight = (GetTextCorrectLineHeight(ft) * gwConvertPixelToMm + GetTextHeightMM("国", ft)) / 2

        '左右の余白幅
        MarginLeft = pd.MeasureString("国", ft).Height * gwConvertPointToMm * 0.2
        MarginRight = pd.MeasureString("国", ft).Height * gwConvertPointToMm * -0.2

        b = GetBrushHatchStyle(statusHyou(HyouIndex).IroInner, statusHyou(HyouIndex).IroStyle, False)

        p = New System.Drawing.Pen(ColorTranslator.FromOle(statusHyou(HyouIndex).FontColor), lnWidth)

        ' 処理開始行位置
        TotalTextY = 0

        '印字区分
        If HyouKazu = 0 Then
            ' Bit &H10 is set only for the summary table: index sankakuGunCount+1 when HyouKazu =
            ' 0, otherwise index HyouKazu. "And &HEF" clears just that bit. For other indexes when
            ' HyouKazu is non-zero, Mode is left unchanged.
            If HyouIndex = sankakuGunCount + 1 Then
                Mode = Mode Or &H10
            Else
                Mode = Mode And &HEF
            End If
        Else
            If HyouKazu = HyouIndex Then
                If HyouIndex = HyouKazu Then
                    Mode = Mode Or &H10
                Else
                    Mode = Mode And &HEF
                End If
            End If
        End If

        ' Header row: text is centred vertically inside a row that is HyouPos.RowHeight lines
        ' tall. For RowHeight = 2 the text sits 0.5 of a line down.
        If (Mode And &H1) = &H1 Then
            '項目表示
            TextY = Y + RowHeight * (HyouPos(HyouIndex).RowHeight - 1) * 0.5 + MarginRight / 2

            '面番，A，B，C，合計の横位置に表示
            If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                s = HyouTarget.Item(0).Num
                TextX = X + 0.5 * ColumnWidth * (HyouPos(HyouIndex).Col1Left + HyouPos(HyouIndex).Col2Left) - GetTextWidthMM(s, ft) * 0.5 + MarginLeft / 2
                DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
            End If
            If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                s = HyouTarget.Item(0).A
                TextX = X + 0.5 * ColumnWidth * (HyouPos(HyouIndex).Col2Left + HyouPos(HyouIndex).Col3Left) - GetTextWidthMM(s, ft) * 0.5 + MarginLeft / 2
                DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
            End If
            If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                s = HyouTarget.Item(0).B
                TextX = X + 0.5 * ColumnWidth * (HyouPos(HyouIndex).Col3Left + HyouPos(HyouIndex).Col4Left) - GetTextWidthMM(s, ft) * 0.5 + MarginLeft / 2
                DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
            End If
            If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                s = HyouTarget.Item(0).C
                TextX = X + 0.5 * ColumnWidth * (HyouPos(HyouIndex).Col4Left + HyouPos(HyouIndex).Col5Left) - GetTextWidthMM(s, ft) * 0.5 + MarginLeft / 2
                DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
            End If
            If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                s = HyouTarget.Item(0).Total
                TextX = X + 0.5 * ColumnWidth * (HyouPos(HyouIndex).Col5Left + HyouPos(HyouIndex).Col6Left) - GetTextWidthMM(s, ft) * 0.5 + MarginLeft / 2
                DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
            End If
            If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                s = HyouTarget.Item(0).Outline
                TextX = X + 0.5 * ColumnWidth * (HyouPos(HyouIndex).Col6Left + HyouPos(HyouIndex).TotalWidth) - GetTextWidthMM(s, ft) * 0.5 + MarginLeft / 2
                DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
            End If
            ' TotalTextY collects the height used so far, so the sections below start under the
            ' header.
            TotalTextY = TotalTextY + RowHeight * HyouPos(HyouIndex).RowHeight
        End If

        If (Mode And &H2) = &H2 Then
            '通常の項目行印字

            For iRow = 1 To RowCount - 2
                Segment1Text = 0
                ' Row iRow starts (iRow - 1) full row heights below the header. A horizontal rule
                ' across the full table width is drawn at the top of each row.
                TextY = Y + TotalTextY + (iRow - 1) * RowHeight * HyouPos(HyouIndex).RowHeight + RowHeight * (HyouPos(HyouIndex).RowHeight - 1) * 0.5 + MarginRight / 2

                DrawLinePer(pd, p, X, Y + TotalTextY + (iRow - 1) * RowHeight * HyouPos(HyouIndex).RowHeight, X + (HyouPos(HyouIndex).TotalWidth * ColumnWidth), Y + TotalTextY + (iRow - 1) * RowHeight * HyouPos(HyouIndex).RowHeight, ZoomRate)

                If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                    s = HyouTarget.Item(iRow).Num
                    ' In summary mode, cells are left-aligned at ColNText. Otherwise the number
                    ' column is centred and the value columns are right-aligned, ending at
                    ' ColNText, by subtracting the text width.
                    If (Mode And &H10) = &H10 Then
                        TextX = X + ColumnWidth * HyouPos(HyouIndex).Col1Text + MarginLeft
                    Else
                        TextX = X + (((HyouPos(HyouIndex).Col1Left + HyouPos(HyouIndex).Col2Left) * ColumnWidth) - GetTextWidthMM(s, ft)) * 0.5 + MarginLeft / 2
                    End If

                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
                If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                    s = HyouTarget.Item(iRow).A
                    If (Mode And &H10) = &H10 Then
                        TextX = X + ColumnWidth * HyouPos(HyouIndex).Col2Text + MarginLeft
                    Else
                        TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col2Text) - GetTextWidthMM(s, ft) + MarginLeft
                    End If
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If

                If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                    s = HyouTarget.Item(iRow).B

                    If (Mode And &H10) = &H10 Then
                        TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col3Text) + MarginLeft
                    Else
                        TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col3Text) - GetTextWidthMM(s, ft) + MarginLeft
                    End If
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
                If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                    s = HyouTarget.Item(iRow).C

                    If (Mode And &H10) = &H10 Then
                        TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col4Text) + MarginLeft
                    Else
                        TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col4Text) - GetTextWidthMM(s, ft) + MarginLeft
                    End If

                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
                If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                    s = HyouTarget.Item(iRow).Total

                    TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col5Text) - GetTextWidthMM(s, ft) + MarginLeft
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
                If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                    s = HyouTarget.Item(iRow).Outline

                    TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col6Text) + MarginLeft
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
            Next
            ' After the For loop, iRow equals RowCount - 1, so (iRow - 1) is the number of body
            ' rows drawn. With Rows = 5, the table grows by 3 row heights.
            TotalTextY = TotalTextY + (iRow - 1) * RowHeight * HyouPos(HyouIndex).RowHeight
        End If
        If (Mode And &H4) = &H4 Then
            DrawLinePer(pd, p, X, Y + TotalTextY, X + (HyouPos(HyouIndex).TotalWidth * ColumnWidth), Y + TotalTextY, ZoomRate)
            DrawLinePer(pd, p, X, Y + TotalTextY + (RowHeight * HyouPos(HyouIndex).RowHeight * 0.1), X + (HyouPos(HyouIndex).TotalWidth * ColumnWidth), Y + TotalTextY + (RowHeight * HyouPos(HyouIndex).RowHeight * 0.1), ZoomRate)
            '合計行印字
            iRow = HyouTarget.Rows - 1
            If HyouTarget.Rows > 0 Then
                ' The total text is pushed a further 0.15 row height down so it sits below the
                ' double rule.
                TextY = Y + TotalTextY + RowHeight * ((HyouPos(HyouIndex).RowHeight - 1) * 0.5 + HyouPos(HyouIndex).RowHeight * 0.15) + MarginRight / 2
                If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                    s = HyouTarget.Item(iRow).Num
                    If (Mode And &H10) = &H10 Then
                        TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col1Text) + MarginLeft
                    Else
                        TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col1Text) - GetTextWidthMM(s, ft) + MarginLeft
                    End If
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If

                If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then

                    s = HyouTarget.Item(iRow).A
                    If (Mode And &H10) = &H10 Then
                        ' In summary mode the A total is right-aligned against Col4Left, not
                        ' Col2Text.
                        TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col4Left) - GetTextWidthMM(s, ft) + MarginLeft
                    Else
                        TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col2Text) - GetTextWidthMM(s, ft) + MarginLeft
                    End If
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
                If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                    s = HyouTarget.Item(iRow).B

                    TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col3Text) - GetTextWidthMM(s, ft) + MarginLeft
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
                If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                    s = HyouTarget.Item(iRow).C
                    TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col4Text) - GetTextWidthMM(s, ft) + MarginLeft
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
                If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                    ' The Total column shows HyouTarget.Total, not the Total of the last row item.
                    s = HyouTarget.Total
                    TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col5Text) - GetTextWidthMM(s, ft) + MarginLeft
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
                If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                    blGokei = True
                    s = HyouTarget.Item(iRow).Outline

                    TextX = X + (ColumnWidth * HyouPos(HyouIndex).Col6Text) + MarginLeft
                    DrawStringPer(pd, ft, b, s, TextX, TextY, ZoomRate, FontZoomRate)
                End If
                ' TotalWidth holds the extra height of the total row, 1.15 row heights. Only the
                ' Col6 divider and the outer frame extend by it. It stays 0 when bit 4 is not set.
                TotalWidth = RowHeight * HyouPos(HyouIndex).RowHeight * 1.15
            End If
        End If

        ' 表を描く
        Using pLine As New Pen(ColorTranslator.FromOle(statusHyou(HyouIndex).FontColor), lnWidth)
            ' Vertical column dividers run from the top of the table to the end of the body, at
            ' each column's left edge.
            DrawLinePer(pd, pLine, X + (ColumnWidth * HyouPos(HyouIndex).Col2Left), Y, X + (ColumnWidth * HyouPos(HyouIndex).Col2Left), Y + TotalTextY, ZoomRate)
            DrawLinePer(pd, pLine, X + (ColumnWidth * HyouPos(HyouIndex).Col3Left), Y, X + (ColumnWidth * HyouPos(HyouIndex).Col3Left), Y + TotalTextY, ZoomRate)
            DrawLinePer(pd, pLine, X + (ColumnWidth * HyouPos(HyouIndex).Col4Left), Y, X + (ColumnWidth * HyouPos(HyouIndex).Col4Left), Y + TotalTextY, ZoomRate)
            DrawLinePer(pd, pLine, X + (ColumnWidth * HyouPos(HyouIndex).Col5Left), Y, X + (ColumnWidth * HyouPos(HyouIndex).Col5Left), Y + TotalTextY, ZoomRate)
            DrawLinePer(pd, pLine, X + (ColumnWidth * HyouPos(HyouIndex).Col6Left), Y, X + (ColumnWidth * HyouPos(HyouIndex).Col6Left), Y + TotalTextY + TotalWidth, ZoomRate)
        End Using
        Using pFrame As New System.Drawing.Pen(ColorTranslator.FromOle(statusHyou(HyouIndex).FontColor), lnWidth)
            ' Five points close the outer rectangle back at its start, covering the full width and
            ' the height including the total row.
            Dim Points() As PointF = {New PointF(X, Y), New PointF(X, Y + TotalTextY + TotalWidth), New PointF(X + (ColumnWidth * HyouPos(HyouIndex).TotalWidth), Y + TotalTextY + TotalWidth), New PointF(X + (ColumnWidth * HyouPos(HyouIndex).TotalWidth), Y), New PointF(X, Y)}
            DrawPicPolygon(pd, pFrame, Points, ZoomRate)
        End Using

' Reached on success and on error. Pens opened by Using are already disposed by then, so only p, b
' and ft remain.
L0:


        If p IsNot Nothing Then p.Dispose()
        If b IsNot Nothing Then b.Dispose()
        If ft IsNot Nothing Then ft.Dispose()

        'エラー登録
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicHyou")

        End If
    End Sub

    ''' <summary>
    ''' Draws the scale bar defined by ScaleXml at (X, Y), rotated by -Ang. Zs is the preview scale
    ''' divided by 1000. The text items get their values from the formatted label string, and the
    ''' line items are drawn as polylines or filled shapes.
    ''' </summary>
    Friend Sub DrawPicScale(ByRef pd As C1PdfDocument, ByVal X As Single, ByVal Y As Single, ByVal Zs As Single, ByVal Ang As Single)
        Dim sText As String
        Dim asin As Double
        Dim acos As Double
        Dim cZoom As Double
        Dim FontZoomPer As Single
        Dim ft As System.Drawing.Font = Nothing
        Dim lnWidth As Single
        Dim b As System.Drawing.Brush = Nothing
        Dim p As System.Drawing.Pen = Nothing
        Dim size As Single
        Dim text_format As String
        Dim addx As Single
        Dim addy As Single
        Dim pt As PointF() = Nothing

        'エラー時の処理
        On Error GoTo L0

        sText = ""

        ' The angle is negated before the conversion to radians, so this mark is rotated opposite
        ' to the figure rotation in DrawPicZumen.
        Ang = -Ang / (180 / 3.14159265358979)
        asin = Math.Sin(Ang)
        acos = Math.Cos(Ang)

        size = statusEtc(1).FontSize
        cZoom = gwConvertMmToPoint
        FontZoomPer = 1
        lnWidth = gwLineWidthMM * gwConvertMmToPoint
        X = X - gwPrintHoseiX
        Y = Y - gwPrintHoseiY

        Dim fnstyle As FontStyle = FontStyle.Regular
        If statusEtc(1).FontStrikethrough Then fnstyle = fnstyle Or FontStyle.Strikeout
        If statusEtc(1).FontBold Then fnstyle = fnstyle Or FontStyle.Bold
        If statusEtc(1).FontItalic Then fnstyle = fnstyle Or FontStyle.Italic
        If statusEtc(1).FontUnderline Then fnstyle = fnstyle Or FontStyle.Underline

        ft = New Font(statusEtc(1).FontName, size, fnstyle)
        b = New SolidBrush(ColorTranslator.FromOle(statusEtc(1).FontColor))

        ' Semicolon-separated $SCALEn,value pairs are handed to each text item's ConvertText. With
        ' Zs = 0.5 the values are 0.0, 10, 25, 50 with 〔ｍ〕, and 1:500, formatted by
        ' FormatDecimalPlaces with 1 or 0 decimals.
        text_format = "$SCALE1,0.0;"
        text_format &= "$SCALE2," & FormatDecimalPlaces(ThatsNullNum(Zs * 20), 1) & ";"
        text_format &= "$SCALE3," & FormatDecimalPlaces(ThatsNullNum(Zs * 50), 1) & ";"
        text_format &= "$SCALE4," & FormatDecimalPlaces(ThatsNullNum(Zs * 100), 1) & "〔ｍ〕;"
        text_format &= "$SCALE5,1:" & FormatDecimalPlaces(ThatsNullNum(Zs * 1000), 0)
        ' Alignment nudge: +0.2 of the "国" width across and -0.2 of its height down, in
        ' millimetres.
        addx = pd.MeasureString("国", ft).Width * gwConvertPointToMm * 0.2
        addy = pd.MeasureString("国", ft).Height * gwConvertPointToMm * -0.2

        For i As Integer = 0 To ScaleXml.TextCount - 1
            ScaleXml.TextData(i).ConvertText(text_format)
            ScaleXml.TextData(i).GetDrawTextPoint(pt, X, Y, ft, Ang)
            Dim al_x As Single
            Dim al_y As Single
            ' Centred alignments take half the nudge along their centred axis. MiddleCenter halves
            ' both, MiddleLeft and MiddleRight halve only Y, TopCenter and BottomCenter halve only
            ' X, and every other alignment takes the full nudge.
            Select Case ScaleXml.TextData(i).align
                Case ContentAlignment.MiddleCenter
                    al_x = addx / 2
                    al_y = addy / 2
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight
                    al_x = addx
                    al_y = addy / 2
                Case ContentAlignment.TopCenter, ContentAlignment.BottomCenter
                    al_x = addx / 2
                    al_y = addy

                Case Else
                    al_x = addx
                    al_y = addy
            End Select
            ' pt(0) is the anchor that GetDrawTextPoint computed for this item, from the position,
            ' the font and the angle.
            DrawStringPer(pd, ft, b, ScaleXml.TextData(i).text, pt(0).X + al_x, pt(0).Y + al_y, cZoom, FontZoomPer)
        Next

        For i As Integer = 0 To ScaleXml.LineCount - 1
            ScaleXml.LineData(i).GetDrawLinePoint(pt, X, Y, Ang)
            ' Line width scales with each item's perLineWidth. The colour comes from the frame
            ' settings in statusEtc(3), not from statusEtc(1).
            Using pLine As New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), lnWidth * ScaleXml.LineData(i).perLineWidth)
                ' Items marked fill are filled with the text brush instead of being stroked.
                If ScaleXml.LineData(i).fill = False Then
                    DrawLinesPer(pd, pLine, pt, cZoom)
                Else
                    FillPicPolygon(pd, pt, b, cZoom)
                End If
            End Using
        Next

' On error the failure is logged and Resume Next continues after the failing statement. When
' execution reaches this label again, Err has been cleared, so the brush and font are disposed.
L0:
        'エラー登録
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicScale")
            Resume Next
        End If
        If p IsNot Nothing Then p.Dispose()
        If b IsNot Nothing Then b.Dispose()
        If ft IsNot Nothing Then ft.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the page frame: a rectangle whose opposite corners are statusEtc(3) and statusEtc(4),
    ''' shifted by the print offsets. Input texts, fixed texts and lines from WakuXml are then
    ''' placed relative to the statusEtc(4) corner without rotation.
    ''' </summary>
    Friend Sub DrawPicWaku(ByRef pd As C1PdfDocument)
        Dim cZoom As Double
        Dim FontZoomPer As Single
        Dim px As Single
        Dim py As Single
        Dim ft As System.Drawing.Font = Nothing
        Dim LineWidthPoint As Single
        Dim b As Brush = Nothing
        Dim p As System.Drawing.Pen = Nothing
        Dim size As Single
        Dim fntsty As FontStyle
        Dim addx As Single
        Dim addy As Single
        Dim pt(3) As PointF

        'エラー時の処理
        On Error GoTo L0

        size = statusEtc(3).FontSize
        cZoom = gwConvertMmToPoint
        FontZoomPer = 1
        ' Frame line width comes from statusEtc(3).Sonota in millimetres, converted to points, and
        ' also scales every WakuXml line.
        LineWidthPoint = ThatsNullNum(statusEtc(3).Sonota) * gwConvertMmToPoint
        px = gwPrintHoseiX
        py = gwPrintHoseiY


        fntsty = FontStyle.Regular
        If statusEtc(3).FontStrikethrough Then fntsty = fntsty Or FontStyle.Strikeout
        If statusEtc(3).FontBold Then fntsty = fntsty Or FontStyle.Bold
        If statusEtc(3).FontItalic Then fntsty = fntsty Or FontStyle.Italic
        If statusEtc(3).FontUnderline Then fntsty = fntsty Or FontStyle.Underline

        ft = New Font(statusEtc(3).FontName, size, fntsty)

        p = New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), LineWidthPoint)   '実線指定
        b = New SolidBrush(ColorTranslator.FromOle(statusEtc(3).FontColor))
        ' Four corners in order: (x3, y3), (x3, y4), (x4, y4), (x4, y3). DrawPicPolygon closes the
        ' shape back to the first corner.
        pt(0).X = statusEtc(3).X - px
        pt(0).Y = statusEtc(3).Y - py
        pt(1).X = statusEtc(3).X - px
        pt(1).Y = statusEtc(4).Y - py
        pt(2).X = statusEtc(4).X - px
        pt(2).Y = statusEtc(4).Y - py
        pt(3).X = statusEtc(4).X - px
        pt(3).Y = statusEtc(3).Y - py
        DrawPicPolygon(pd, p, pt, cZoom)

        addx = pd.MeasureString("国", ft).Width * gwConvertPointToMm * 0.2
        addy = pd.MeasureString("国", ft).Height * gwConvertPointToMm * -0.2

        'テキストデータ

        For i As Integer = 0 To WakuXml.InputCount - 1
            ' Input items and fixed text items get the same alignment nudge, described in
            ' DrawPicScale.
            WakuXml.InputData(i).GetDrawTextPoint(pt, statusEtc(4).X - px, statusEtc(4).Y - py, ft, 0)
            Dim al_x As Single
            Dim al_y As Single
            Select Case WakuXml.InputData(i).align
                Case ContentAlignment.MiddleCenter
                    al_x = addx / 2
                    al_y = addy / 2
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight
                    al_x = addx
                    al_y = addy / 2
                Case ContentAlignment.TopCenter, ContentAlignment.BottomCenter
                    al_x = addx / 2
                    al_y = addy

                Case Else
                    al_x = addx
                    al_y = addy
            End Select
            DrawStringPer(pd, ft, b, WakuXml.InputData(i).text, pt(0).X + al_x, pt(0).Y + al_y, cZoom, FontZoomPer)
        Next
        For i As Integer = 0 To WakuXml.TextCount - 1
            WakuXml.TextData(i).GetDrawTextPoint(pt, statusEtc(4).X - px, statusEtc(4).Y - py, ft, 0)
            Dim al_x As Single
            Dim al_y As Single
            Select Case WakuXml.TextData(i).align
                Case ContentAlignment.MiddleCenter
                    al_x = addx / 2
                    al_y = addy / 2
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight
                    al_x = addx
                    al_y = addy / 2
                Case ContentAlignment.TopCenter, ContentAlignment.BottomCenter
                    al_x = addx / 2
                    al_y = addy

                Case Else
                    al_x = addx
                    al_y = addy
            End Select
            DrawStringPer(pd, ft, b, WakuXml.TextData(i).text, pt(0).X + al_x, pt(0).Y + al_y, cZoom, FontZoomPer)
        Next

        '線データ
        For i As Integer = 0 To WakuXml.LineCount - 1
            ' pt is refilled for each line item, so the in-place scaling done by DrawLinesPer does
            ' not carry over to the next item.
            WakuXml.LineData(i).GetDrawLinePoint(pt, statusEtc(4).X - px, statusEtc(4).Y - py, 0)
            Using pLine As New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), LineWidthPoint * WakuXml.LineData(i).perLineWidth)
                DrawLinesPer(pd, pLine, pt, cZoom)
            End Using
        Next

' Same recovery as in DrawPicScale: log, resume, then dispose once Err is clear.
L0:
        'エラー登録
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicWaku")
            Resume Next
        End If
        If p IsNot Nothing Then p.Dispose()
        If b IsNot Nothing Then b.Dispose()
        If ft IsNot Nothing Then ft.Dispose()

    End Sub


    ''' <summary>
    ''' Draws every title, 1 to titleCount, at its stored position minus the print offsets, with the
    ''' standard text nudge. TitleIndex is not read.
    ''' </summary>
    Friend Sub DrawPicTitle(ByRef pd As C1PdfDocument, Optional TitleIndex As Integer = 1)
        Dim cZoom As Double
        Dim p As System.Drawing.Pen = Nothing
        Dim b As System.Drawing.Brush = Nothing
        Dim ft As System.Drawing.Font = Nothing
        Dim px As Single
        Dim py As Single
        Dim fntsty As FontStyle


        'エラー時の処理
        On Error GoTo L0
        For i = 1 To titleCount


            Dim size As Single = statusTitle(i).FontSize
            cZoom = gwConvertMmToPoint
            px = gwPrintHoseiX
            py = gwPrintHoseiY

            fntsty = FontStyle.Regular
            If statusTitle(i).FontStrikethrough Then fntsty = fntsty Or FontStyle.Strikeout
            If statusTitle(i).FontBold Then fntsty = fntsty Or FontStyle.Bold
            If statusTitle(i).FontItalic Then fntsty = fntsty Or FontStyle.Italic
            If statusTitle(i).FontUnderline Then fntsty = fntsty Or FontStyle.Underline

            ' The font and brush are rebuilt for each title, so the previous pair is disposed
            ' first. The last pair is disposed after the loop.
            If ft IsNot Nothing Then ft.Dispose()
            If b IsNot Nothing Then b.Dispose()
            ft = New Font(statusTitle(i).FontName, size, fntsty)
            b = New SolidBrush(ColorTranslator.FromOle(statusTitle(i).FontColor))

            Dim addx As Single = pd.MeasureString("国", ft).Width * gwConvertPointToMm * 0.2
            Dim addy As Single = pd.MeasureString("国", ft).Height * gwConvertPointToMm * -0.2
            ' Uses the DrawStringPer overload without a font zoom, so the title font is drawn as
            ' given.
            DrawStringPer(pd, ft, b, statusTitle(i).Sonota, statusTitle(i).X - px + addx, statusTitle(i).Y - py + addy, cZoom)


        Next


' On error the failure is logged and execution resumes after the failing statement. The final
' disposal runs once Err is clear.
L0:

        'エラー登録
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicTitle")
            Resume Next
        End If
        If p IsNot Nothing Then p.Dispose()
        If b IsNot Nothing Then b.Dispose()
        If ft IsNot Nothing Then ft.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the orientation mark from HouiXml at statusEtc(2), rotated by the negated
    ''' statusEtc(2).Angle. Its texts get the same alignment nudge as the scale bar, and its lines
    ''' use the frame colour from statusEtc(3).
    ''' </summary>
    Friend Sub DrawPicHoui(ByRef pd As C1PdfDocument)
        Dim lnWidth As Single
        Dim cZoom As Double
        Dim FontZoomPer As Single
        Dim sText As String
        Dim ang As Single
        Dim size As Single
        Dim px As Single
        Dim py As Single
        Dim b As System.Drawing.Brush = Nothing
        Dim ft As System.Drawing.Font = Nothing
        Dim fntsty As FontStyle
        Dim sin As Double
        Dim cos As Double
        Dim addx As Single
        Dim addy As Single

        'エラー時の処理
        On Error GoTo L0

        sText = ""

        ' The negated angle in radians is passed to both GetDrawTextPoint and GetDrawLinePoint, so
        ' the texts and lines rotate together.
        ang = -statusEtc(2).Angle / (180 / 3.14159265358979)
        sin = Math.Sin(ang)
        cos = Math.Cos(ang)

        size = statusEtc(2).FontSize
        cZoom = gwConvertMmToPoint
        FontZoomPer = 1
        lnWidth = gwLineWidthMM * gwConvertMmToPoint
        px = gwPrintHoseiX
        py = gwPrintHoseiY


        fntsty = FontStyle.Regular
        If statusEtc(2).FontStrikethrough Then fntsty = fntsty Or FontStyle.Strikeout
        If statusEtc(2).FontBold Then fntsty = fntsty Or FontStyle.Bold
        If statusEtc(2).FontItalic Then fntsty = fntsty Or FontStyle.Italic
        If statusEtc(2).FontUnderline Then fntsty = fntsty Or FontStyle.Underline

        ft = New Font(statusEtc(2).FontName, size, fntsty)

        b = New SolidBrush(ColorTranslator.FromOle(statusEtc(2).FontColor))
        addx = pd.MeasureString("国", ft).Width * gwConvertPointToMm * 0.2
        addy = pd.MeasureString("国", ft).Height * gwConvertPointToMm * -0.2

        'テキストデータ
        Dim pt() As PointF = Nothing
        For i As Integer = 0 To HouiXml.TextCount - 1
            HouiXml.TextData(i).GetDrawTextPoint(pt, statusEtc(2).X - px, statusEtc(2).Y - py, ft, ang)
            Dim al_x As Single
            Dim al_y As Single
            Select Case HouiXml.TextData(i).align
                Case ContentAlignment.MiddleCenter
                    al_x = addx / 2
                    al_y = addy / 2
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight
                    al_x = addx
                    al_y = addy / 2
                Case ContentAlignment.TopCenter, ContentAlignment.BottomCenter
                    al_x = addx / 2
                    al_y = addy

                Case Else
                    al_x = addx
                    al_y = addy
            End Select
            DrawStringPer(pd, ft, b, HouiXml.TextData(i).text, pt(0).X + al_x, pt(0).Y + al_y, cZoom, FontZoomPer)
        Next

        '線データ
        For i As Integer = 0 To HouiXml.LineCount - 1
            HouiXml.LineData(i).GetDrawLinePoint(pt, statusEtc(2).X - px, statusEtc(2).Y - py, ang)
            ' The pen is scoped per line item, so each item's perLineWidth gets its own pen, which
            ' is disposed right after drawing.
            Using p = New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), lnWidth * HouiXml.LineData(i).perLineWidth)   '実線指定
                DrawLinesPer(pd, p, pt, cZoom)
            End Using


        Next


' Same log-and-resume handling as the other DrawPic routines. Only the brush and font need
' disposing here.
L0:
        'エラー登録
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicHoui")
            Resume Next
        End If

        If b IsNot Nothing Then b.Dispose()
        If ft IsNot Nothing Then ft.Dispose()
    End Sub
    ''' <summary>
    ''' Draws one segment and remembers its end point in mwLineBeforeX2/Y2, so the two-argument
    ''' overload can continue from there.
    ''' </summary>
    Friend Sub DrawLine(ByRef pd As C1PdfDocument, ByRef p As System.Drawing.Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        pd.DrawLine(p, x1, y1, x2, y2)
        mwLineBeforeX2 = x2
        mwLineBeforeY2 = y2
    End Sub
    ''' <summary>
    ''' Continues a polyline from the end point stored by the previous DrawLine call to (x1, y1),
    ''' then stores (x1, y1) as the new end.
    ''' </summary>
    Friend Sub DrawLine(ByRef pd As C1PdfDocument, ByRef p As System.Drawing.Pen, ByVal x1 As Double, ByVal y1 As Double)
        pd.DrawLine(p, mwLineBeforeX2, mwLineBeforeY2, x1, y1)
        mwLineBeforeX2 = x1
        mwLineBeforeY2 = y1
    End Sub

    ''' <summary>
    ''' Multiplies both ends by ZoomPer, which callers set to the mm-to-point factor. The stored end
    ''' is already scaled, so the continuing overload must not scale it again.
    ''' </summary>
    Friend Sub DrawLinePer(ByRef pd As C1PdfDocument, ByRef p As System.Drawing.Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal ZoomPer As Double)
        pd.DrawLine(p, x1 * ZoomPer, y1 * ZoomPer, x2 * ZoomPer, y2 * ZoomPer)
        mwLineBeforeX2 = x2 * ZoomPer
        mwLineBeforeY2 = y2 * ZoomPer
    End Sub
    ''' <summary>
    ''' Uses the stored end point as it is, because it was saved in points, and scales only the new
    ''' point.
    ''' </summary>
    Friend Sub DrawLinePer(ByRef pd As C1PdfDocument, ByRef p As System.Drawing.Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal ZoomPer As Double)
        pd.DrawLine(p, mwLineBeforeX2, mwLineBeforeY2, x1 * ZoomPer, y1 * ZoomPer)
        mwLineBeforeX2 = x1 * ZoomPer
        mwLineBeforeY2 = y1 * ZoomPer
    End Sub

    ''' <summary>
    ''' Scales the caller's array in place, since an array passed ByVal still shares its elements,
    ''' then draws a connected polyline through the points.
    ''' </summary>
    Friend Sub DrawLinesPer(ByRef pd As C1PdfDocument, ByRef p As System.Drawing.Pen, ByVal ps() As PointF, ByVal ZoomPer As Double)
        For i As Integer = 0 To ps.Length - 1
            ps(i).X *= ZoomPer
            ps(i).Y *= ZoomPer
        Next
        pd.DrawLines(p, ps)
    End Sub

    ''' <summary>
    ''' Draws text at (x1, y1) with no scaling and no rotation.
    ''' </summary>
    Friend Sub DrawString(ByRef pd As C1PdfDocument, ByRef fnt As Font, ByRef p As System.Drawing.Brush, ByVal s As String, ByVal x1 As Double, ByVal y1 As Double)
        pd.DrawString(s, fnt, p, New PointF(x1, y1))
    End Sub

    ''' <summary>
    ''' Scales only the position. The font is used at its own size.
    ''' </summary>
    Friend Sub DrawStringPer(ByRef pd As C1PdfDocument, ByRef fnt As System.Drawing.Font, ByRef p As System.Drawing.Brush, ByVal s As String, ByVal x1 As Double, ByVal y1 As Double, ByVal ZoomPer As Double)
        pd.DrawString(s, fnt, p, New PointF(x1 * ZoomPer, y1 * ZoomPer))
    End Sub
    ''' <summary>
    ''' Builds a temporary font with the same name and style and size × FontZoomPer, for example 10
    ''' × 1 = 10, and disposes it after drawing. The caller's font is never changed.
    ''' </summary>
    Friend Sub DrawStringPer(ByRef pd As C1PdfDocument, ByRef fnt As System.Drawing.Font, ByRef p As System.Drawing.Brush, ByVal s As String, ByVal x1 As Double, ByVal y1 As Double, ByVal ZoomPer As Double, ByVal FontZoomPer As Single)
        Dim fntStyle As FontStyle = FontStyle.Regular
        If fnt.Strikeout Then fntStyle = fntStyle Or FontStyle.Strikeout
        If fnt.Bold Then fntStyle = fntStyle Or FontStyle.Bold
        If fnt.Italic Then fntStyle = fntStyle Or FontStyle.Italic
        If fnt.Underline Then fntStyle = fntStyle Or FontStyle.Underline

        Using fntNew As New Font(fnt.Name, fnt.Size * FontZoomPer, fntStyle)
            pd.DrawString(s, fntNew, p, New PointF(x1 * ZoomPer, y1 * ZoomPer))
        End Using
    End Sub
    ''' <summary>
    ''' RotateAngle is reset to 0 after drawing, so later drawing on the document is not rotated.
    ''' </summary>
    Friend Sub DrawStringAngle(ByRef pd As C1PdfDocument, ByRef fnt As Font, ByRef p As System.Drawing.Brush, ByVal s As String, ByVal x As Double, ByVal y As Double, ByVal angle As Double)
        If angle = 0 Then
            DrawString(pd, fnt, p, s, x, y)
        Else
            pd.RotateAngle = angle
            DrawString(pd, fnt, p, s, x, y)
            pd.RotateAngle = 0
        End If
    End Sub

    ''' <summary>
    ''' Draws possibly rotated text. The position is scaled to points, the print offsets are
    ''' subtracted after scaling, and a nudge of +0.2 width and -0.2 height of "国" (measured in
    ''' points) is added. When rotated, the nudge and a text-height term are turned with the angle.
    ''' </summary>
    Friend Sub DrawStringAnglePer(ByRef pd As C1PdfDocument, ByRef fnt As Font, ByRef p As System.Drawing.Brush, ByVal s As String, ByVal x As Double, ByVal y As Double, ByVal angle As Double, ByVal ZoomPer As Double, ByVal FontZoomPer As Single, ByVal PrintHoseiX As Single, ByVal PrintHoseiY As Single)
        Dim fntStyle As FontStyle = FontStyle.Regular
        If fnt.Strikeout Then fntStyle = fntStyle Or FontStyle.Strikeout
        If fnt.Bold Then fntStyle = fntStyle Or FontStyle.Bold
        If fnt.Italic Then fntStyle = fntStyle Or FontStyle.Italic
        If fnt.Underline Then fntStyle = fntStyle Or FontStyle.Underline

        Using fntNew As New Font(fnt.Name, fnt.Size * FontZoomPer, fntStyle)

            Dim addx As Single = pd.MeasureString("国", fnt).Width * FontZoomPer * 0.2
            Dim addy As Single = pd.MeasureString("国", fnt).Height * FontZoomPer * -0.2
            If angle = 0 Then
                DrawString(pd, fntNew, p, s, x * ZoomPer - PrintHoseiX + addx, y * ZoomPer - PrintHoseiY + addy)

            Else
                ' The variable named sin holds the angle in radians. At 90° this gives a_x = h +
                ' addy and a_y = -h - addx; at 0° it reduces to (addx, addy), matching the
                ' unrotated branch.
                Dim sty_height As Single = pd.MeasureString(s, fnt).Height * FontZoomPer
                Dim sin As Double = angle / (180 / 3.14159265358979)
                Dim a_x As Single = sty_height * Math.Sin(sin) + addx * Math.Cos(sin) + addy * Math.Sin(sin)
                Dim a_y As Single = sty_height * Math.Cos(sin) - sty_height + addy * Math.Cos(sin) - addx * Math.Sin(sin)

                ' The rotation applies only to this one DrawString and is cleared right after it.
                pd.RotateAngle = angle
                DrawString(pd, fntNew, p, s, x * ZoomPer - PrintHoseiX + a_x, y * ZoomPer - PrintHoseiY + a_y)
                pd.RotateAngle = 0
            End If
        End Using

    End Sub
    ''' <summary>
    ''' r is used as the diameter: the bounding box starts r/2 left of and above the centre and is r
    ''' wide and r high.
    ''' </summary>
    Friend Sub DrawCircle(ByRef pd As C1PdfDocument, ByRef b As System.Drawing.Brush, ByVal x1 As Double, ByVal y1 As Double, ByVal r As Double)
        pd.FillEllipse(b, x1 - r / 2, y1 - r / 2, r, r)
    End Sub
    ''' <summary>
    ''' Only the centre is scaled; the diameter r stays as given.
    ''' </summary>
    Friend Sub DrawCirclePer(ByRef pd As C1PdfDocument, ByRef b As System.Drawing.Brush, ByVal x1 As Double, ByVal y1 As Double, ByVal r As Double, ByVal ZoomPer As Double)
        pd.FillEllipse(b, x1 * ZoomPer - r / 2, y1 * ZoomPer - r / 2, r, r)
    End Sub
    ''' <summary>
    ''' The whole box is scaled by ZoomPer, except the height, which uses rZoomPer, so unequal
    ''' factors give an ellipse.
    ''' </summary>
    Friend Sub DrawCirclePer(ByRef pd As C1PdfDocument, ByRef b As System.Drawing.Brush, ByVal x1 As Double, ByVal y1 As Double, ByVal r As Double, ByVal ZoomPer As Double, ByVal rZoomPer As Double)
        pd.FillEllipse(b, (x1 - r / 2) * ZoomPer, (y1 - r / 2) * ZoomPer, r * ZoomPer, r * rZoomPer)
    End Sub

    ''' <summary>
    ''' A missing brush falls back to black. The Alternate fill mode leaves overlapping regions of a
    ''' self-crossing outline unfilled in alternation.
    ''' </summary>
    Friend Sub FillPicPolygon(ByRef pd As C1PdfDocument, ByVal ps() As PointF, ByVal b As System.Drawing.Brush)
        'エラー時の処理
        On Error Resume Next

        If b Is Nothing Then b = Brushes.Black
        pd.FillPolygon(b, ps, Drawing2D.FillMode.Alternate)

        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-FillPicPolygon")
        End If
    End Sub
    ''' <summary>
    ''' Copies the points into a new scaled array, so unlike DrawLinesPer the caller's points are
    ''' left unchanged.
    ''' </summary>
    Friend Sub FillPicPolygon(ByRef pd As C1PdfDocument, ByVal ps() As PointF, ByVal b As System.Drawing.Brush, ByVal ZoomPer As Double)
        Dim ps2(ps.Length - 1) As PointF

        For i As Integer = 0 To ps.Length - 1
            ps2(i) = New PointF(ps(i).X * ZoomPer, ps(i).Y * ZoomPer)
        Next
        FillPicPolygon(pd, ps2, b)
    End Sub

    ''' <summary>
    ''' A missing pen falls back to black. DrawPolygon closes the outline back to the first point.
    ''' </summary>
    Friend Sub DrawPicPolygon(ByRef pd As C1PdfDocument, ByVal p As System.Drawing.Pen, ByVal ps() As PointF)
        'エラー時の処理
        On Error Resume Next

        If p Is Nothing Then p = Pens.Black
        pd.DrawPolygon(p, ps)
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicPolygon")
        End If
    End Sub

    ''' <summary>
    ''' Scales a copy of the points, so the caller's array keeps its millimetre values.
    ''' </summary>
    Friend Sub DrawPicPolygon(ByRef pd As C1PdfDocument, ByVal p As System.Drawing.Pen, ByVal ps() As PointF, ByVal ZoomPer As Double)
        Dim ps2(ps.Length - 1) As PointF

        For i As Integer = 0 To ps.Length - 1
            ps2(i) = New PointF(ps(i).X * ZoomPer, ps(i).Y * ZoomPer)
        Next
        DrawPicPolygon(pd, p, ps2)
    End Sub

End Class
