''' <summary>
''' Asks the user for a target path with a save dialog, then writes the current drawing to a
''' Shift_JIS text file laid out as an ISO 10303-21 exchange with SXF feature instances. FileSave
''' drives the run: it settles the folder and default name, opens the writer, calls
''' SaveFileSfcHeader to open the HEADER and DATA sections and emit fixed feature definitions, calls
''' SaveFileSfcEntity for the drawing content, then closes DATA and the exchange. Numbered instances
''' go through WriteLine or SaveFileSfcLine, which share mnLineNumber, so numbers rise in steps of
''' ten in write order. Geometry reads module-level drawing state and maps page coordinates by
''' scaling with previewInputScale and flipping Y against paperHeight.
''' </summary>
Public Class ClassFileSaveSfc
    ''' <summary>
    ''' Folder part of the chosen path. FilePath, FileSave and the default-name search join it to
    ''' msFileName by plain string concatenation, so the value kept here has to be directly
    ''' followable by a file name.
    ''' </summary>
    Private msFilePath As String = ""
    ''' <summary>
    ''' File name including extension, without folder. Empty means no name has been chosen yet,
    ''' which makes FileSave derive a default name before showing the dialog.
    ''' </summary>
    Private msFileName As String = ""
    ''' <summary>
    ''' Includes the leading dot, so it is concatenated straight onto a base name without any
    ''' separator.
    ''' </summary>
    Private msFileExtension As String = ".sfc"
    ''' <summary>
    ''' Fallback folder that FileSave uses when msFilePath is still empty; only the InitPath
    ''' property writes it.
    ''' </summary>
    Private msInitPath As String = ""
#Region "外部からアクセス"
    ''' <summary>
    ''' Get returns folder and name concatenated, or an empty string when nothing was set. Set
    ''' splits a full path into folder and name; an empty value clears both parts so the next
    ''' FileSave falls back to InitPath and a default name. The value must not be Nothing, because
    ''' its Length is read directly.
    ''' </summary>
    Friend Property FilePath() As String
        Get
            Return msFilePath & msFileName
        End Get
        Set(value As String)
            If value.Length > 0 Then
                msFilePath = AddYenMark(IO.Path.GetDirectoryName(value))
                msFileName = IO.Path.GetFileName(value)
                ' When the test fails, the name's own extension is replaced rather than extended:
                ' a value ending in plan.txt is stored as plan.sfc.
                If Not msFileName.ToUpper.EndsWith(msFileExtension) Then
                    msFileName = IO.Path.GetFileNameWithoutExtension(msFileName) & msFileExtension
                End If
            Else
                msFilePath = ""
                msFileName = ""
            End If
        End Set
    End Property
    ''' <summary>
    ''' Plain storage with no validation; FileSave checks whether the folder exists and falls back
    ''' to gsAppPath when it does not.
    ''' </summary>
    Friend Property InitPath() As String
        Set(value As String)
            msInitPath = value
        End Set
        Get
            Return msInitPath
        End Get
    End Property

    ''' <summary>
    ''' Returns the full path that was written, or an empty string when the dialog is cancelled or
    ''' an error was recorded. Under On Error Resume Next each failing statement is skipped,
    ''' including errors raised in called procedures that do not handle them, so Err.Number at the
    ''' end is the only failure signal. The folder and name chosen in the dialog stay stored, so the
    ''' next call starts from that choice.
    ''' </summary>
    Friend Function FileSave() As String
        On Error Resume Next

        ' Folder resolution order: the folder used last time, then InitPath, then gsAppPath when
        ' the candidate does not exist on disk.
        If ThatsNull(msFilePath).Length = 0 Then
            msFilePath = msInitPath
        End If

        ' Also covers an InitPath that was never set: Directory.Exists returns False for an empty
        ' string, so the application folder is used.
        If Not System.IO.Directory.Exists(msFilePath) Then
            msFilePath = gsAppPath
        End If

        ' Default name when none is stored: the base name of the first loaded triangle file,
        ' otherwise the first 無題n.sfc that does not yet exist in the folder.
        If msFileName = "" Then
            If sankakuFile(1).NowFileName.Length > 0 Then
                ' The extension is dropped here; the dialog filter and the check after the dialog
                ' put .sfc back on.
                msFileName = IO.Path.GetFileNameWithoutExtension(sankakuFile(1).NowFileName)
            Else
                Dim sd As Integer
                ' Counts up from 1 until a free name is found. Example: if 無題1.sfc and 無題2.sfc
                ' already exist in the folder, sd reaches 3 and the default becomes 無題3.sfc. The
                ' existence test concatenates msFilePath directly, so it depends on the folder
                ' form kept in msFilePath.
                While msFileName = ""
                    sd += 1
                    If Not System.IO.File.Exists(msFilePath & "無題" & sd.ToString & msFileExtension) Then
                        msFileName = "無題" & sd.ToString & msFileExtension
                    End If
                End While
            End If
        End If
        ' The dialog is disposed by its Using block before the output file is opened.
        Using sfd As New System.Windows.Forms.SaveFileDialog
            ' The prompt matters because the writer below opens the file with append False and
            ' truncates any existing content.
            sfd.OverwritePrompt = True
            sfd.ValidateNames = True
            ' One filter entry only, so the user has no other file type to pick.
            sfd.Filter = "SXF(SFC)文書 (*.sfc)|*.sfc"
            sfd.FilterIndex = 0
            sfd.InitialDirectory = msFilePath
            sfd.FileName = msFileName
            ' On OK the chosen path replaces the stored folder and name; they are what the writer
            ' opens and what the method returns.
            If sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                msFilePath = AddYenMark(IO.Path.GetDirectoryName(ThatsNull(sfd.FileName)))
                msFileName = IO.Path.GetFileName(ThatsNull(sfd.FileName))
                ' This branch appends rather than replaces: a dialog result ending in plan.txt is
                ' saved as plan.txt.sfc.
                If Not msFileName.ToLower.EndsWith(msFileExtension) Then
                    msFileName &= msFileExtension
                End If
            Else
                ' Cancel returns before any file is opened; the folder and default name resolved
                ' above remain stored in the fields.
                Return ""
            End If
        End Using
        ' Opens with append False in Shift_JIS. Order matters: SaveFileSfcHeader leaves the DATA
        ' section open, entities must be written while it is open, and the two closing lines end
        ' DATA and then the exchange.
        Using sw As New System.IO.StreamWriter(msFilePath & msFileName, False, System.Text.Encoding.GetEncoding("shift_jis"))
            SaveFileSfcHeader(sw)
            SaveFileSfcEntity(sw)
            ' Closes the DATA section that SaveFileSfcHeader opened.
            sw.Write("ENDSEC;" & vbCrLf)
            sw.Write("END-ISO-10303-21;" & vbCrLf)
            sw.Close()
        End Using
        If Err.Number = 0 Then
            Return msFilePath & msFileName
        Else
            ErrorShori("ClassFileSaveDxf-FileSave")
            Return ""
        End If
    End Function
#End Region
#Region "SFCファイル作成：Header"
    ''' <summary>
    ''' Writes the exchange header and opens DATA, then emits the fixed feature definitions through
    ''' WriteLine. They take the first instance numbers: 16 colour, 15 line-type and 9 width
    ''' features plus 5 layout and layer features, 45 in all, so on a first save with this instance
    ''' they occupy #10 to #450 and the first entity written afterwards is #460.
    ''' </summary>
    Private Sub SaveFileSfcHeader(ByRef sw As IO.StreamWriter)
        sw.Write("ISO-10303-21;" & vbCrLf)
        sw.Write("HEADER;" & vbCrLf)
        sw.Write("FILE_DESCRIPTION(('SCADEC level2 feature_mode')," & vbCrLf)
        sw.Write("        '2;1');" & vbCrLf)
        ' FILE_NAME carries a fixed literal, not the name chosen in the dialog.
        sw.Write("FILE_NAME('簡易横断.sfc'," & vbCrLf)
        ' Local time in yyyy-MM-ddTHH:mm:ss form with no time zone; the T is not a format
        ' specifier and is copied literally.
        sw.Write("        '" & Now.ToString("yyyy-MM-ddTHH:mm:ss") & "'," & vbCrLf)
        sw.Write("        ('')," & vbCrLf)
        sw.Write("        ('')," & vbCrLf)
        sw.Write("        'SCADEC_API_Ver2.02'," & vbCrLf)
        sw.Write("        'Jw_cad'," & vbCrLf)
        sw.Write("        '');" & vbCrLf)
        sw.Write("FILE_SCHEMA(('ASSOCIATIVE_DRAUGHTING'));" & vbCrLf)
        sw.Write("ENDSEC;" & vbCrLf)
        ' DATA stays open when this method returns; FileSave writes the matching ENDSEC after the
        ' entities.
        sw.Write("DATA;" & vbCrLf & vbCrLf)
        ' Visual Basic strings have no backslash escapes, so each \' reaches the file as a
        ' backslash followed by a quote.
        WriteLine(sw, "pre_defined_colour_feature(\'red\')")
        WriteLine(sw, "pre_defined_colour_feature(\'deeppink\')")
        WriteLine(sw, "pre_defined_colour_feature(\'green\')")
        WriteLine(sw, "pre_defined_colour_feature(\'black\')")
        WriteLine(sw, "pre_defined_colour_feature(\'blue\')")
        WriteLine(sw, "pre_defined_colour_feature(\'yellow\')")
        WriteLine(sw, "pre_defined_colour_feature(\'magenta\')")
        WriteLine(sw, "pre_defined_colour_feature(\'cyan\')")
        WriteLine(sw, "pre_defined_colour_feature(\'white\')")
        WriteLine(sw, "pre_defined_colour_feature(\'brown\')")
        WriteLine(sw, "pre_defined_colour_feature(\'orange\')")
        WriteLine(sw, "pre_defined_colour_feature(\'lightgreen\')")
        WriteLine(sw, "pre_defined_colour_feature(\'lightblue\')")
        WriteLine(sw, "pre_defined_colour_feature(\'lavender\')")
        WriteLine(sw, "pre_defined_colour_feature(\'lightgray\')")
        WriteLine(sw, "pre_defined_colour_feature(\'darkgray\')")
        WriteLine(sw, "pre_defined_font_feature(\'longdasheddouble-dotted\')")
        WriteLine(sw, "pre_defined_font_feature(\'continuous\')")
        WriteLine(sw, "pre_defined_font_feature(\'double-dasheddouble-dotted\')")
        WriteLine(sw, "pre_defined_font_feature(\'dashed\')")
        WriteLine(sw, "pre_defined_font_feature(\'dashedspaced\')")
        WriteLine(sw, "pre_defined_font_feature(\'longdasheddotted\')")
        WriteLine(sw, "pre_defined_font_feature(\'longdashedtriplicate-dotted\')")
        WriteLine(sw, "pre_defined_font_feature(\'dotted\')")
        WriteLine(sw, "pre_defined_font_feature(\'chain\')")
        WriteLine(sw, "pre_defined_font_feature(\'chaindoubledash\')")
        WriteLine(sw, "pre_defined_font_feature(\'dasheddotted\')")
        WriteLine(sw, "pre_defined_font_feature(\'double-dasheddotted\')")
        WriteLine(sw, "pre_defined_font_feature(\'dasheddouble-dotted\')")
        WriteLine(sw, "pre_defined_font_feature(\'dashedtriplicate-dotted\')")
        WriteLine(sw, "pre_defined_font_feature(\'double-dashedtriplicate-dotted\')")
        ' Nine width features, each a fixed-point string with six decimals.
        WriteLine(sw, "width_feature('0.130000')")
        WriteLine(sw, "width_feature('0.180000')")
        WriteLine(sw, "width_feature('0.250000')")
        WriteLine(sw, "width_feature('0.350000')")
        WriteLine(sw, "width_feature('0.500000')")
        WriteLine(sw, "width_feature('0.700000')")
        WriteLine(sw, "width_feature('1.000000')")
        WriteLine(sw, "width_feature('1.400000')")
        WriteLine(sw, "width_feature('2.000000')")
        ' The -GLay-0- feature pair here and the -GLay-1- pair written at the end of
        ' SaveFileSfcSankaku use the same argument layout apart from the name.
        WriteLine(sw, "sfig_org_feature(\'-GLay-0-\','1')")
        WriteLine(sw, "sfig_locate_feature('0',\'-GLay-0-\','0.000000','0.000000','0.00000000000000','0.01000000000000','0.01000000000000')")
        WriteLine(sw, "drawing_sheet_feature(\'sheet\','1','1','841','594')")
        WriteLine(sw, "layer_feature(\'_0-0_\','1')")
        WriteLine(sw, "layer_feature(\'補助線\','0')")
    End Sub
#End Region
#Region "SFCファイル作成：Entities"
    ''' <summary>
    ''' Writes triangles only, and only when the ePrintSankaku bit is set in gePrintStatus; the mask
    ''' tests that single bit, so other bits do not matter. With the bit clear, the DATA section
    ''' holds just the header features.
    ''' </summary>
    Private Sub SaveFileSfcEntity(ByRef sw As IO.StreamWriter)
        If (gePrintStatus And genumPrintStatus.ePrintSankaku) = genumPrintStatus.ePrintSankaku Then
            SaveFileSfcSankaku(sw)
        End If
    End Sub
#End Region
#Region "SFCファイル作成：Entities：三角形"
    ''' <summary>
    ''' For each triangle group 1..sankakuGunCount, places its triangles at the group origin,
    ''' rotated by the group angle, and writes three lines per triangle forming a closed outline.
    ''' Triangles of group i occupy Sankaku indices sankakuCount(i)+1 through sankakuCount(i+1), so
    ''' sankakuCount needs at least sankakuGunCount+1 cumulative entries. It also computes anchors
    ''' for each triangle's centre label and three edge labels and stores them through drawStack.
    ''' </summary>
    Private Sub SaveFileSfcSankaku(ByRef sw As IO.StreamWriter)
        ' Product of the paper dimension, gwConvertInchToMm and the scale; the /1000.0 and *1000.0
        ' cancel, leaving that product rounded to Integer by CInt. It is the base for flipping Y.
        Dim paperHeight As Integer = CInt(frmPreview.prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm * Convert.ToDouble(previewInputScale) / 1000.0# * 1000.0#)
        Dim fullWidth As Double = Convert.ToDouble(previewInputScale)

        ' The group count is read once before the loop.
        Dim j As Integer = sankakuGunCount
        Dim henX As Single
        Dim henY As Single
        For i As Integer = 1 To j
            ' Group origin: X is scaled and Y is reversed against paperHeight, so a group at Y = 0
            ' lands at paperHeight.
            Dim dX As Single = CSng(statusZumen(i).X * fullWidth)
            Dim dY As Single = CSng(paperHeight - statusZumen(i).Y * fullWidth)
            ' wDegToRad is 180 / pi, so this converts degrees to radians.
            Dim cosa As Double = Math.Cos(statusZumen(i).Angle / wDegToRad)
            Dim sina As Double = Math.Sin(statusZumen(i).Angle / wDegToRad)
            ' Built per group from its style flags and used only to measure label text; it is
            ' disposed at the end of that group's iteration.
            Dim drawFontStyle As FontStyle = New FontStyle()
            If statusZumen(i).FontStrikethrough Then drawFontStyle = drawFontStyle Or FontStyle.Strikeout
            If statusZumen(i).FontBold Then drawFontStyle = drawFontStyle Or FontStyle.Bold
            If statusZumen(i).FontItalic Then drawFontStyle = drawFontStyle Or FontStyle.Italic
            If statusZumen(i).FontUnderline Then drawFontStyle = drawFontStyle Or FontStyle.Underline
            Dim drawFont As New Font(statusZumen(i).FontName, statusZumen(i).FontSize, drawFontStyle)
            ' Cumulative counts select this group's triangles. Example: sankakuCount(1) = 0 and
            ' sankakuCount(2) = 4 give group 1 triangles 1 to 4; equal neighbouring counts give an
            ' empty group and the body does not run.
            For k As Integer = sankakuCount(i) + 1 To sankakuCount(i + 1)
                Dim dStartX As Double = CDbl(Sankaku(k).X1)
                Dim dStartY As Double = CDbl(Sankaku(k).Y1)
                Dim dEF1X As Double = CDbl(Sankaku(k).X2)
                Dim dEF1Y As Double = CDbl(Sankaku(k).Y2)
                Dim dEF2X As Double = CDbl(Sankaku(k).X3)
                Dim dEF2Y As Double = CDbl(Sankaku(k).Y3)

                ' Each vertex is rotated as (x·cos + y·sin, y·cos − x·sin), multiplied by 1000 and
                ' offset from the group origin. Example at 90°: cos 0, sin 1, so vertex (1, 0)
                ' becomes offset (0, −1000). The three calls trace 1→2, 2→3 and 3→1 so the outline
                ' closes.
                SaveFileSfcLine(sw, "0LINES", "CONTINUOUS", 7, (dX + (CDbl(dStartX) * cosa + CDbl(dStartY) * sina) * 1000.0#), (dY + (CDbl(dStartY) * cosa - CDbl(dStartX) * sina) * 1000.0#), (dX + (CDbl(dEF1X) * cosa + CDbl(dEF1Y) * sina) * 1000.0#), (dY + (CDbl(dEF1Y) * cosa - CDbl(dEF1X) * sina) * 1000.0#))
                SaveFileSfcLine(sw, "0LINES", "CONTINUOUS", 7, (dX + (CDbl(dEF1X) * cosa + CDbl(dEF1Y) * sina) * 1000.0#), (dY + (CDbl(dEF1Y) * cosa - CDbl(dEF1X) * sina) * 1000.0#), (dX + (CDbl(dEF2X) * cosa + CDbl(dEF2Y) * sina) * 1000.0#), (dY + (CDbl(dEF2Y) * cosa - CDbl(dEF2X) * sina) * 1000.0#))
                SaveFileSfcLine(sw, "0LINES", "CONTINUOUS", 7, (dX + (CDbl(dEF2X) * cosa + CDbl(dEF2Y) * sina) * 1000.0#), (dY + (CDbl(dEF2Y) * cosa - CDbl(dEF2X) * sina) * 1000.0#), (dX + (CDbl(dStartX) * cosa + CDbl(dStartY) * sina) * 1000.0#), (dY + (CDbl(dStartY) * cosa - CDbl(dStartX) * sina) * 1000.0#))

                'SFC文字列情報：順　繰返
                Dim aStr As New List(Of String)
                ' Same angle as cosa and sina, recomputed here for the label positions.
                Dim dAngle As Double = statusZumen(i).Angle / wDegToRad

                Dim dCosA As Double = Math.Cos(dAngle)
                Dim dSinA As Double = Math.Sin(dAngle)

                ' Both distances are 1, so the SLL offsets below are applied at their stored
                ' length (SLL / 1 * 1).
                Dim sfcTextNameDistanceX As Single = 1
                Dim sfcTextNameDistanceY As Single = 1
                Dim sfcTextNameBaseX As Single = -dX
                Dim sfcTextNameBaseY As Single = dY
                Dim newX1 As Double
                Dim newY1 As Double
                Dim newX2 As Double
                Dim newY2 As Double
                Dim newX3 As Double
                Dim newY3 As Double
                ' Walks the same index range as k, so for every k the label positions of every
                ' triangle in the group are recomputed, and aStr, new for each k, sees every edge
                ' in the group.
                For dLp As Integer = sankakuCount(i) + 1 To sankakuCount(i + 1)
                    Dim drawStack As ClassSankaku = Sankaku(dLp)
                    ' Label positions use the rotated vertex offsets without the ×1000 factor
                    ' applied to the outline lines above.
                    newX1 = dX + (CDbl(drawStack.X1) * dCosA + CDbl(drawStack.Y1) * dSinA)
                    newY1 = dY + (CDbl(drawStack.Y1) * dCosA - CDbl(drawStack.X1) * dSinA)
                    newX2 = dX + (CDbl(drawStack.X2) * dCosA + CDbl(drawStack.Y2) * dSinA)
                    newY2 = dY + (CDbl(drawStack.Y2) * dCosA - CDbl(drawStack.X2) * dSinA)
                    newX3 = dX + (CDbl(drawStack.X3) * dCosA + CDbl(drawStack.Y3) * dSinA)
                    newY3 = dY + (CDbl(drawStack.Y3) * dCosA - CDbl(drawStack.X3) * dSinA)
                    ' Centre label anchor: centroid minus half the Bangou0 text size scaled by
                    ' previewInputScale/1000. Example: vertices (0,0), (3,0), (0,3) give centroid
                    ' (1, 1); a label 0.4 wide and 0.2 high after scaling starts at (0.8, 0.9).
                    Dim ptx As Single = CSng((newX1 + newX2 + newX3) / 3.0# - GetTextWidthMM(drawStack.Bangou0, drawFont) * 0.5 * previewInputScale / 1000.0#)
                    Dim pty As Single = CSng((newY1 + newY2 + newY3) / 3.0# - GetTextHeightMM(drawStack.Bangou0, drawFont) * 0.5 * previewInputScale / 1000.0#)

                    ' Slot 0 is the centre label: SLA holds its angle, set to 0, and SMX/SMY keep
                    ' the anchor before any manual offset.
                    drawStack.SLA(0) = 0
                    drawStack.SMX(0) = ptx
                    drawStack.SMY(0) = pty
                    ' A non-zero SLL moves the label by that length in direction SLT plus the
                    ' group angle; zero leaves the anchor as computed.
                    If drawStack.SLL(0) <> 0 Then
                        ptx = CSng(ptx + Math.Cos(drawStack.SLT(0) + dAngle) * drawStack.SLL(0) / sfcTextNameDistanceY * sfcTextNameDistanceX)
                        pty = CSng(pty + Math.Sin(drawStack.SLT(0) + dAngle) * drawStack.SLL(0) / sfcTextNameDistanceY * sfcTextNameDistanceX)
                    End If
                    ' Slot 0 of ClassSankaku's default indexed member and SLY hold the final
                    ' position after the offset; the j3 check further down tests these two against
                    ' −1.
                    drawStack(0) = ptx
                    drawStack.SLY(0) = pty

                    Dim sBangou As String
                    Dim sx As Double
                    Dim sy As Double
                    Dim ex As Double
                    Dim ey As Double
                    Dim cx As Double
                    Dim cy As Double
                    ' Each pass takes one edge s→e and the vertex c opposite it: pass 1 is vertex
                    ' 1→2 with 3 opposite, pass 2 is 2→3 with 1, pass 3 is 3→1 with 2. Bangou1..3
                    ' label these edges in that order.
                    For lp As Integer = 1 To 3
                        Select Case lp
                            Case 1
                                sBangou = drawStack.Bangou1
                                sx = newX1
                                sy = newY1
                                ex = newX2
                                ey = newY2
                                cx = newX3
                                cy = newY3
                            Case 2
                                sBangou = drawStack.Bangou2
                                sx = newX2
                                sy = newY2
                                ex = newX3
                                ey = newY3
                                cx = newX1
                                cy = newY1
                            Case Else
                                sBangou = drawStack.Bangou3
                                sx = newX3
                                sy = newY3
                                ex = newX1
                                ey = newY1
                                cx = newX2
                                cy = newY2
                        End Select

                        Dim bPrintHen As Boolean
                        ' eNone hides edge labels, eEng prints every edge with angle 0, and
                        ' eNumber prints each edge shared between triangles only once, rotated
                        ' along the edge.
                        Select Case geHenPrinter
                            Case genumHenDisplay.eNone
                                bPrintHen = False
                            Case genumHenDisplay.eEng
                                bPrintHen = True
                                drawStack.SLA(lp) = 0
                            Case genumHenDisplay.eNumber
                                ' Edge key built from the Yukosuti values of both endpoints. aStr
                                ' stores only the s-first key, so both orders are tested: a
                                ' neighbour traverses a shared edge the other way and its e-first
                                ' key equals the stored one. Example, if Yukosuti keeps 0 and 3 as
                                ' they are: s=(0,0), e=(3,0) stores 0;0;3;0; the neighbour with
                                ' s=(3,0), e=(0,0) builds the same string as strTest1 and is
                                ' skipped.
                                Dim strTest1 As String = String.Join(";", Yukosuti(ex).ToString, Yukosuti(ey).ToString, Yukosuti(sx).ToString, Yukosuti(sy).ToString)
                                If aStr.Contains(strTest1) = True Then
                                    bPrintHen = False
                                Else
                                    Dim strTest2 As String = String.Join(";", Yukosuti(sx).ToString, Yukosuti(sy).ToString, Yukosuti(ex).ToString, Yukosuti(ey).ToString)
                                    If aStr.Contains(strTest2) = True Then
                                        bPrintHen = False
                                    Else
                                        bPrintHen = True
                                        aStr.Add(strTest2)
                                    End If
                                End If
                                If bPrintHen Then
                                    Dim dAngle1 As Single
                                    ' Edge angle in radians: vertical edges get π/2; both other
                                    ' branches reduce to atan((ey − sy) / (ex − sx)), so the
                                    ' result lies between −π/2 and π/2 whichever way the edge
                                    ' runs. Example: s=(0,0), e=(2,2) gives atan(1) = π/4.
                                    If ex = sx Then
                                        dAngle1 = CSng(Math.PI * 0.5)
                                    ElseIf sx > ex Then
                                        dAngle1 = CSng(Math.Atan(-(sy - ey) / (ex - sx)))
                                    Else
                                        dAngle1 = CSng(Math.Atan(-(ey - sy) / (sx - ex)))
                                    End If
                                    drawStack.SLA(lp) = dAngle1
                                End If
                        End Select

                        If bPrintHen Then
                            ' ptx and pty are reused here as the edge label's scaled width and
                            ' height, which SaveFileSfcSankakuHen receives as Tw and Th.
                            ptx = GetTextWidthMM(sBangou, drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F
                            pty = GetTextHeightMM(sBangou, drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F

                            ' Argument order is Ax, Bx, Cx then Ay, By, Cy: edge start, edge end
                            ' and opposite vertex. henX and henY receive the label anchor by
                            ' reference.
                            SaveFileSfcSankakuHen(ptx, pty, sx, ex, cx, sy, ey, cy, drawStack.SLA(lp), henX, henY)
                            drawStack.SMX(lp) = henX
                            drawStack.SMY(lp) = henY
                            If drawStack.SLL(lp) <> 0 Then
                                ' Manual SLL/SLT offset, applied as for the centre label but with
                                ' the Sin term subtracted.
                                henX = CSng(henX + Math.Cos(drawStack.SLT(lp) + dAngle) * drawStack.SLL(lp) / sfcTextNameDistanceY * sfcTextNameDistanceX)
                                henY = CSng(henY - Math.Sin(drawStack.SLT(lp) + dAngle) * drawStack.SLL(lp) / sfcTextNameDistanceY * sfcTextNameDistanceX)
                            End If
                            drawStack(lp) = henX
                            drawStack.SLY(lp) = henY
                        Else
                            ' −1 in all four position fields marks an edge with no label; the j3
                            ' check below skips labels marked this way.
                            drawStack.SMX(lp) = -1
                            drawStack.SMY(lp) = -1
                            drawStack(lp) = -1
                            drawStack.SLY(lp) = -1
                        End If
                    Next lp
                Next dLp

                ' Index 0 is the centre label and 1..3 the edge labels, matching the slots filled
                ' above. A label passes only when its text is non-empty and neither final position
                ' field holds the −1 marker.
                For j3 As Integer = 0 To 3
                    Dim sTitleName As String
                    Select Case j3
                        Case 0
                            sTitleName = Sankaku(k).Bangou0
                        Case 1
                            sTitleName = Sankaku(k).Bangou1
                        Case 2
                            sTitleName = Sankaku(k).Bangou2
                        Case Else
                            sTitleName = Sankaku(k).Bangou3
                    End Select
                    If Len(sTitleName) > 0 AndAlso Sankaku(k)(j3) <> -1 AndAlso Sankaku(k).SLY(j3) <> -1 Then
                        Dim dTextHeight As Double = GetTextHeightMM(sTitleName, drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F
                    End If
                Next j3
            Next k
            ' Disposed once per group because a new Font is created at the start of each group.
            drawFont.Dispose()
        Next i
        ' Written once after all groups, and only on the path where triangles are written at all.
        WriteLine(sw, "sfig_org_feature(\'-GLay-1-\','1')")
        WriteLine(sw, "sfig_locate_feature('0',\'-GLay-1-\','0.000000','0.000000','0.00000000000000','0.01000000000000','0.01000000000000')")
    End Sub
#End Region
#Region "SFCファイル作成：Entities：三角形：編集中のエンティティ。　PrintSankaku"
    ''' <summary>
    ''' Chooses where an edge label starts relative to the midpoint of edge A→B and the side on
    ''' which vertex C lies, returning the anchor through newX1 and newY1. The edge is first classed
    ''' into types 1..8 by its direction and C's side, then geHenPrinter selects an offset table. Tw
    ''' and Th are the label's width and height in the same units as the coordinates.
    ''' </summary>
    Friend Function SaveFileSfcSankakuHen(ByVal Tw As Double, ByVal Th As Double, ByVal Ax As Double, ByVal Bx As Double, ByVal Cx As Double, ByVal Ay As Double, ByVal By As Double, ByVal Cy As Double, ByVal Angle As Double, ByRef newX1 As Single, ByRef newY1 As Single) As Integer
        On Error GoTo L0

        Dim type As Integer
        ' Vertical edge: type 2 when C has the smaller x, type 1 otherwise, including C on the
        ' line.
        If Ax = Bx Then
            If Ax > Cx Then
                type = 2
            Else
                type = 1
            End If
        Else
            ' Horizontal edge: type 4 when C has the larger y, type 3 otherwise.
            If Ay = By Then
                If Ay < Cy Then
                    type = 4
                Else
                    type = 3
                End If
            Else
                ' Oblique edge: f(P) = (By − Ay)·Px + (Ax − Bx)·Py − Ax·By + Bx·Ay is zero on line
                ' AB and its sign gives P's side. C's sign is compared with that of (Ax − 1, Ay)
                ' here and (Ax, Ay + 1) below, giving types 6, 5, 7 or 8; a C on the line gives
                ' sign 0 and ends as type 8. Example: A=(0,0), B=(2,2), C=(2,0): f(C)=4,
                ' f(−1,0)=−2, f(0,1)=−2, both differ, type 8.
                If Math.Sign(CDec((By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay)) = Math.Sign(CDec((By - Ay) * (Ax - 1.0#) + (Ax - Bx) * Ay - Ax * By + Bx * Ay)) Then 'Tyuden
                    If Math.Sign(CDec((By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay)) = Math.Sign(CDec((By - Ay) * Ax + (Ax - Bx) * (Ay + 1.0#) - Ax * By + Bx * Ay)) Then 'Tyukaku
                        type = 6
                    Else
                        type = 5
                    End If
                Else
                    If Math.Sign(CDec(By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay) = Math.Sign(CDec((By - Ay) * Ax + (Ax - Bx) * (Ay + 1.0#) - Ax * By + Bx * Ay)) Then 'TyukakuSP
                        type = 7
                    Else
                        type = 8
                    End If
                End If
            End If
        End If
        Select Case geHenPrinter
            Case genumHenDisplay.eNone
            Case genumHenDisplay.eEng
                ' eEng offsets: each case starts from the edge midpoint and subtracts a full Tw or
                ' Th where the label has to extend toward smaller x or y; the ×0.5 halves the
                ' whole sum. Example type 2: A=(0,0), B=(0,4), Tw=1, Th=0.5 gives x = (0 + 0 −
                ' 2)/2 = −1 and y = (4 − 0.5)/2 = 1.75, so the label ends at the edge and is
                ' centred on its midpoint vertically.
                Select Case type
                    Case 0
                        MsgBox("エラー" & vbCrLf & "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbCrLf & vbCrLf & "エラー番号 : 8" & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax, vbOKOnly, gsMessageboxTitle)
                    Case 1
                        newX1 = CSng((Ax + Bx) * 0.5)
                        newY1 = CSng((Ay + By - Th) * 0.5)
                    Case 2
                        newX1 = CSng((Ax + Bx - (Tw * 2)) * 0.5)
                        newY1 = CSng((Ay + By - Th) * 0.5)
                    Case 3
                        newX1 = CSng((Ax + Bx - Tw) * 0.5)
                        newY1 = CSng((Ay + By - (Th * 2)) * 0.5)
                    Case 4
                        newX1 = CSng((Ax + Bx - Tw) * 0.5)
                        newY1 = CSng((Ay + By) * 0.5)
                    Case 5
                        newX1 = CSng((Ax + Bx - (Tw * 2)) * 0.5)
                        newY1 = CSng((Ay + By - (Th * 2)) * 0.5)
                    Case 6
                        newX1 = CSng((Ax + Bx - (Tw * 2)) * 0.5)
                        newY1 = CSng((Ay + By) * 0.5)
                    Case 7
                        newX1 = CSng((Ax + Bx) * 0.5)
                        newY1 = CSng((Ay + By) * 0.5)
                    Case 8
                        newX1 = CSng((Ax + Bx) * 0.5)
                        newY1 = CSng((Ay + By - (Th * 2)) * 0.5)
                End Select
            Case genumHenDisplay.eNumber
                ' eNumber offsets use only Tw: vertical and horizontal edges shift back by half
                ' the label width along the edge, and oblique edges shift back by half of the
                ' width vector along Angle, centring the label on the midpoint along the edge
                ' direction.
                Select Case type
                    Case 0
                        MsgBox("エラー" & vbCrLf & "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbCrLf & vbCrLf & "エラー番号 : 8" & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax & vbCrLf & "Ax=" & Ax, vbOKOnly, gsMessageboxTitle)
                    Case 1, 2
                        newX1 = CSng((Ax + Bx) * 0.5)
                        newY1 = CSng((Ay + By - Tw) * 0.5)
                    Case 3, 4
                        newX1 = CSng((Ax + Bx - Tw) * 0.5)
                        newY1 = CSng((Ay + By) * 0.5)
                    Case 5, 7
                        newX1 = CSng((Ax + Bx - (Tw * Math.Cos(Angle))) * 0.5)
                        newY1 = CSng((Ay + By - (Tw * Math.Sin(Angle))) * 0.5)
                    Case 6, 8
                        newX1 = CSng((Ax + Bx - (Tw * Math.Cos(Angle))) * 0.5)
                        newY1 = CSng((Ay + By - (Tw * Math.Sin(Angle))) * 0.5)
                End Select
        End Select
        Exit Function

' Any error is reported through ErrorShori and execution resumes after the failing statement, so
' the outputs may keep the values the caller passed in.
L0:
        If Err.Number Then
            ErrorShori("frmMake-nPos")
            Resume Next
        End If
    End Function
#End Region
#Region "SFCファイル作成：Entities：Line"
    Private Sub SaveFileSfcLine(ByRef sw As IO.StreamWriter, ByVal layer As String, ByVal lineType As String, ByVal color As Integer, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        Dim sLine As String = "line_feature('1','1','1','2','" & RoundDown(x1, 5).ToString & "','" & RoundDown(y1, 5).ToString & "','" & RoundDown(x2, 5).ToString & "','" & RoundDown(y2, 5).ToString & "')"
        ' Shares mnLineNumber with WriteLine; the written number is ten times the counter.
        ' Example: a counter of 45 before this call produces #460.
        mnLineNumber += 1
        Dim sb As New System.Text.StringBuilder
        sb.Clear()
        sb.Append(str_sfcHeader)
        sb.Append("#" & (mnLineNumber * 10).ToString & " = " & sLine & vbCrLf)
        sb.Append(str_sfcFooter)
        sw.Write(sb.ToString)
    End Sub
#End Region
#Region "SFCファイル作成：Entities：Text"
    Private Sub SaveFileSfcText(ByRef sw As IO.StreamWriter, ByVal layer As String, ByVal color As Integer, ByVal x As Double, ByVal y As Double, ByVal textHeight As Double, ByVal text As String, ByVal textAngle As Double)
        sw.Write("  0" & vbCrLf)
        sw.Write("TEXT" & vbCrLf)
        sw.Write("  5" & vbCrLf)
        sw.Write("1" & vbCrLf)
        sw.Write("  8" & vbCrLf)
        sw.Write(layer & vbCrLf)
        sw.Write(" 62" & vbCrLf)
        sw.Write(color.ToString & vbCrLf)
        sw.Write(" 10" & vbCrLf)
        sw.Write(x.ToString & vbCrLf)
        sw.Write(" 20" & vbCrLf)
        sw.Write(y.ToString & vbCrLf)
        sw.Write(" 40" & vbCrLf)
        sw.Write(textHeight.ToString & vbCrLf)
        sw.Write("  1" & vbCrLf)
        sw.Write(text & vbCrLf)
        sw.Write(" 41" & vbCrLf)
        sw.Write("1" & vbCrLf)
        sw.Write(" 50" & vbCrLf)
        sw.Write(textAngle.ToString & vbCrLf)
    End Sub
#End Region
#Region "SFCファイル作成：Entities：表"
    ''' <summary>
    ''' Writes table HyouTarget as text and grid lines anchored at (X, Y): a heading row from item
    ''' 0, body rows 1..Rows−2, an optional total section from the last row, then column lines and
    ''' the outer border. Column positions come from HyouPos(HyouIndex) in character units and are
    ''' multiplied by drawTextWidth. Coordinates are held in units divided by 1000 and multiplied
    ''' back by 1000 on every write.
    ''' </summary>
    Private Sub SaveFileSfcHyou(ByRef sw As IO.StreamWriter, ByVal HyouTarget As ClassHyou, ByVal Retusu As Integer, ByVal X As Single, ByVal Y As Single, ByVal HyouIndex As Integer)
        Dim paperHeight As Integer = CInt(frmPreview.prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm * Convert.ToDouble(previewInputScale) / 1000.0# * 1000.0#)
        Dim fullWidth As Double = Convert.ToDouble(previewInputScale)

        ' Unlike the triangle code, the anchor is divided by 1000 here; each write multiplies by
        ' 1000 again.
        Dim drawTargetX As Single = CSng(X * fullWidth / 1000.0#)
        Dim drawTargetY As Single = CSng((paperHeight - Y * fullWidth) / 1000.0#)
        Dim sString As String
        Dim drawTextWidth As Double
        Dim drawTextHeight As Double
        Dim dTemp As Double
        Dim drawHyouY As Double
        Dim drawHyouX As Double
        Dim dHyoPage As Double
        Dim drawRowLp As Integer = HyouTarget.Rows
        ' The initial 7 sets bits 1, 2 and 4; bit 1 enables the heading row and bit 2 the body
        ' rows, both tested as literals below.
        Dim printHyouMode As Integer = 7     '上辺・縦線
        Dim drawFont As Font = Nothing
        Dim dNowFontSize As Single
        Dim dPenWidth As Single
        Dim drawHosei As Double = 1.0#
        Dim drawHosei1 As Double = 1.0#

        ' Guards: at least one column, a positive table width and three or more rows, which leaves
        ' a heading, at least one body row and a last row for the total.
        If Retusu < 1 Or drawRowLp < 0 Or HyouPos(HyouIndex).TotalWidth <= 0 Then Exit Sub
        If drawRowLp < 3 Then Exit Sub

        Dim drawFontStyle As FontStyle = New FontStyle()
        If statusHyou(HyouIndex).FontStrikethrough Then drawFontStyle = drawFontStyle Or FontStyle.Strikeout
        If statusHyou(HyouIndex).FontBold Then drawFontStyle = drawFontStyle Or FontStyle.Bold
        If statusHyou(HyouIndex).FontItalic Then drawFontStyle = drawFontStyle Or FontStyle.Italic
        If statusHyou(HyouIndex).FontUnderline Then drawFontStyle = drawFontStyle Or FontStyle.Underline

        dNowFontSize = statusHyou(HyouIndex).FontSize
        drawHosei = 1.0#
        drawHosei1 = 1.0#

        dPenWidth = CSng(gwLineWidth * printPaperScale)
        drawFont = New Font(statusHyou(HyouIndex).FontName, dNowFontSize, drawFontStyle)

        ' Character cell size taken from the glyph 国, with the height reduced to 98 percent; both
        ' are scaled by previewInputScale/1000 like the other text sizes.
        drawTextWidth = GetTextWidthMM("国", drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F
        drawTextHeight = GetTextHeightMM("国", drawFont) * 0.98 * Convert.ToDouble(previewInputScale) / 1000.0#
        dTemp = 0
        dHyoPage = 0

        ' With HyouKazu = 0 the ePrintMidasi bit is set only for HyouIndex = sankakuGunCount + 1
        ' and cleared otherwise; with a non-zero HyouKazu it is set when HyouIndex equals HyouKazu
        ' and left as initialised otherwise.
        If HyouKazu = 0 Then
            If HyouIndex = sankakuGunCount + 1 Then
                printHyouMode = printHyouMode Or genumPrintHyouMode.ePrintMidasi
            Else
                printHyouMode = printHyouMode And Not genumPrintHyouMode.ePrintMidasi
            End If
        Else
            If HyouKazu = HyouIndex Then
                If HyouIndex = HyouKazu Then
                    printHyouMode = printHyouMode Or genumPrintHyouMode.ePrintMidasi
                Else
                    printHyouMode = printHyouMode And Not genumPrintHyouMode.ePrintMidasi
                End If
            End If
        End If

        ' Heading row: a column whose left edge differs from the next one's is non-empty and gets
        ' its item-0 text centred between the two edges. Baseline y = top − h·(RowHeight − 1)/2 −
        ' h; example h = 4, RowHeight = 3 gives 4 + 4 = 8 below the top.
        If (printHyouMode And 1) = 1 Then
            drawHyouY = drawTargetY - drawTextHeight * (HyouPos(HyouIndex).RowHeight - 1) * 0.5 - (drawTextHeight)

            If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                sString = HyouTarget.Item(0).Num
                ' Centre: midpoint of the two column edges minus half the scaled text width; dTemp
                ' is 0 at this point.
                drawHyouX = drawTargetX + 0.5 * drawTextWidth * (HyouPos(HyouIndex).Col1Left + HyouPos(HyouIndex).Col2Left) - (GetTextWidthMM(sString, drawFont) * 0.5 * previewInputScale / 1000.0#) - dTemp
                SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
            End If
            If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                sString = HyouTarget.Item(0).A
                drawHyouX = drawTargetX + 0.5 * drawTextWidth * (HyouPos(HyouIndex).Col2Left + HyouPos(HyouIndex).Col3Left) - (GetTextWidthMM(sString, drawFont) * 0.5 * previewInputScale / 1000.0#) - dTemp
                SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
            End If
            If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                sString = HyouTarget.Item(0).B
                drawHyouX = drawTargetX + 0.5 * drawTextWidth * (HyouPos(HyouIndex).Col3Left + HyouPos(HyouIndex).Col4Left) - (GetTextWidthMM(sString, drawFont) * 0.5 * previewInputScale / 1000.0#) - dTemp
                SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
            End If
            If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                sString = HyouTarget.Item(0).C
                drawHyouX = drawTargetX + 0.5 * drawTextWidth * (HyouPos(HyouIndex).Col4Left + HyouPos(HyouIndex).Col5Left) - (GetTextWidthMM(sString, drawFont) * 0.5 * previewInputScale / 1000.0#) - dTemp
                SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
            End If
            If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                sString = HyouTarget.Item(0).Total
                drawHyouX = drawTargetX + 0.5 * drawTextWidth * (HyouPos(HyouIndex).Col5Left + HyouPos(HyouIndex).Col6Left) - (GetTextWidthMM(sString, drawFont) * 0.5 * previewInputScale / 1000.0#) - dTemp
                SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
            End If
            If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                sString = HyouTarget.Item(0).Outline
                drawHyouX = drawTargetX + 0.5 * drawTextWidth * (HyouPos(HyouIndex).Col6Left + HyouPos(HyouIndex).TotalWidth) - (GetTextWidthMM(sString, drawFont) * 0.5 * previewInputScale / 1000.0#) - dTemp
                SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
            End If
            ' dHyoPage accumulates the height used so far and positions every later row and line.
            dHyoPage += drawTextHeight * HyouPos(HyouIndex).RowHeight
        End If

        If (printHyouMode And 2) = 2 Then
            Dim j As Integer
            ' Body rows only: item 0 is the heading and item Rows − 1 the total row. Example: Rows
            ' = 5 writes items 1 to 3.
            For j = 1 To drawRowLp - 2
                dTemp = 0
                drawHyouY = drawTargetY - (dHyoPage + ((j - 1) * drawTextHeight * (HyouPos(HyouIndex).RowHeight)) + drawTextHeight * (HyouPos(HyouIndex).RowHeight - 1) * 0.5)
                ' Horizontal rule across the full table width at the top of row j.
                SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, drawTargetX * 1000, (drawTargetY - (dHyoPage + ((j - 1) * drawTextHeight * (HyouPos(HyouIndex).RowHeight)))) * 1000, (drawTargetX + HyouPos(HyouIndex).TotalWidth * drawTextWidth) * 1000, (drawTargetY - (dHyoPage + ((j - 1) * drawTextHeight * (HyouPos(HyouIndex).RowHeight)))) * 1000)
                ' The text baseline sits one text height below the row's centred offset.
                drawHyouY -= drawTextHeight

                If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                    sString = HyouTarget.Item(j).Num
                    ' With ePrintMidasi the value is left-aligned at Col1Text; without it, centred
                    ' between Col1Left and Col2Left.
                    If (printHyouMode And genumPrintHyouMode.ePrintMidasi) = genumPrintHyouMode.ePrintMidasi Then
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col1Text - dTemp
                    Else
                        drawHyouX = drawTargetX + (drawTextWidth * (HyouPos(HyouIndex).Col1Left + HyouPos(HyouIndex).Col2Left) - (GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F)) * 0.5 - dTemp
                    End If
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                    sString = HyouTarget.Item(j).A
                    If (printHyouMode And genumPrintHyouMode.ePrintMidasi) = genumPrintHyouMode.ePrintMidasi Then
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col2Text - dTemp
                    Else
                        ' Without ePrintMidasi, columns A, B and C are right-aligned so their text
                        ' ends at the column's ColNText position.
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col2Text - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    End If
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                    sString = HyouTarget.Item(j).B
                    If (printHyouMode And genumPrintHyouMode.ePrintMidasi) = genumPrintHyouMode.ePrintMidasi Then
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col3Text - dTemp
                    Else
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col3Text - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    End If
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                    sString = HyouTarget.Item(j).C
                    If (printHyouMode And genumPrintHyouMode.ePrintMidasi) = genumPrintHyouMode.ePrintMidasi Then
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col4Text - dTemp
                    Else
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col4Text - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    End If
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                    sString = HyouTarget.Item(j).Total
                    ' Total is right-aligned at Col5Text in both modes.
                    drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col5Text - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                    sString = HyouTarget.Item(j).Outline
                    ' Outline is left-aligned at Col6Text and uses the row's y before the
                    ' one-text-height drop applied to the other columns.
                    drawHyouY = drawTargetY - (dHyoPage + ((j - 1) * drawTextHeight * (HyouPos(HyouIndex).RowHeight)) + drawTextHeight * (HyouPos(HyouIndex).RowHeight - 1) * 0.5)
                    drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col6Text - dTemp
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
            Next j
            ' After the For loop j equals Rows − 1, so this adds Rows − 2 row heights. Example:
            ' Rows = 5 leaves j = 4 and adds 3 row heights.
            dHyoPage += (j - 1) * drawTextHeight * HyouPos(HyouIndex).RowHeight
        End If

        ' Total section: a double rule, the second 0.1 row height below the first, then the last
        ' row's values placed 0.15 row height lower than a normal row would be.
        If (printHyouMode And genumPrintHyouMode.ePrintTotal) = genumPrintHyouMode.ePrintTotal Then
            SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, drawTargetX * 1000, (drawTargetY - dHyoPage) * 1000, (drawTargetX + HyouPos(HyouIndex).TotalWidth * drawTextWidth) * 1000, (drawTargetY - dHyoPage) * 1000)
            SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, drawTargetX * 1000, (drawTargetY - (dHyoPage + drawTextHeight * HyouPos(HyouIndex).RowHeight * 0.1)) * 1000, (drawTargetX + HyouPos(HyouIndex).TotalWidth * drawTextWidth) * 1000, (drawTargetY - (dHyoPage + drawTextHeight * HyouPos(HyouIndex).RowHeight * 0.1)) * 1000)

            ' Values come from the last row, except the Total column, which reads
            ' HyouTarget.Total.
            Dim TotalCount As Integer = HyouTarget.Rows - 1
            If HyouTarget.Rows > 0 Then
                drawHyouY = drawTargetY - (dHyoPage + drawTextHeight * (((HyouPos(HyouIndex).RowHeight - 1) * 0.5) + (HyouPos(HyouIndex).RowHeight * 0.15))) - drawTextHeight

                If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                    sString = HyouTarget.Item(TotalCount).Num
                    If (printHyouMode And genumPrintHyouMode.ePrintMidasi) = genumPrintHyouMode.ePrintMidasi Then
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col1Text - dTemp
                    Else
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col1Text - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    End If
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                    sString = HyouTarget.Item(TotalCount).A
                    If (printHyouMode And genumPrintHyouMode.ePrintMidasi) = genumPrintHyouMode.ePrintMidasi Then
                        ' In heading mode the A value of the total row is right-aligned at
                        ' Col4Left rather than at Col2Text.
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col4Left - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    Else
                        drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col2Text - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    End If
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                    sString = HyouTarget.Item(TotalCount).B
                    drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col3Text - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                    sString = HyouTarget.Item(TotalCount).C
                    drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col4Text - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                    sString = HyouTarget.Total
                    drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col5Text - GetTextWidthMM(sString, drawFont) * previewInputScale / 1000.0F
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                    Dim blnChk6 As Boolean = True
                    drawHyouX = drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col6Text - dTemp
                    sString = HyouTarget.Item(TotalCount).Outline
                    SaveFileSfcText(sw, "1GRID", 7, drawHyouX * 1000, drawHyouY * 1000, drawTextHeight * 1000, sString, 0)
                End If
                ' dTemp now holds 1.15 row heights, the depth of the total section; the Col6 line
                ' and the outer border add it to dHyoPage so they reach past the total row, while
                ' the Col2 to Col5 lines stop at dHyoPage.
                dTemp = drawTextHeight * HyouPos(HyouIndex).RowHeight * 1.15
            End If
        End If

        ' Column dividers run from the table's top edge down to dHyoPage.
        SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col2Left) * 1000, drawTargetY * 1000, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col2Left) * 1000, (drawTargetY - dHyoPage) * 1000)
        SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col3Left) * 1000, drawTargetY * 1000, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col3Left) * 1000, (drawTargetY - dHyoPage) * 1000)
        SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col4Left) * 1000, drawTargetY * 1000, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col4Left) * 1000, (drawTargetY - dHyoPage) * 1000)
        SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col5Left) * 1000, drawTargetY * 1000, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col5Left) * 1000, (drawTargetY - dHyoPage) * 1000)
        SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col6Left) * 1000, drawTargetY * 1000, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).Col6Left) * 1000, (drawTargetY - (dHyoPage + dTemp)) * 1000)
        ' Outer border traced left side, bottom, right side, then top.
        SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, drawTargetX * 1000, drawTargetY * 1000, drawTargetX * 1000, (drawTargetY - (dHyoPage + dTemp)) * 1000)
        SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, drawTargetX * 1000, (drawTargetY - (dHyoPage + dTemp)) * 1000, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).TotalWidth) * 1000, (drawTargetY - (dHyoPage + dTemp)) * 1000)
        SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).TotalWidth) * 1000, (drawTargetY - (dHyoPage + dTemp)) * 1000, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).TotalWidth) * 1000, drawTargetY * 1000)
        SaveFileSfcLine(sw, "1GRID", "CONTINUOUS", 7, (drawTargetX + drawTextWidth * HyouPos(HyouIndex).TotalWidth) * 1000, drawTargetY * 1000, drawTargetX * 1000, drawTargetY * 1000)

        If drawFont IsNot Nothing Then drawFont.Dispose()

        If Err.Number Then
            ErrorShori("frmMake-DrawPicHyou")
        End If
    End Sub
#End Region
#Region "SFCファイル作成：Entities：SCALE"
    ''' <summary>
    ''' Writes the scale symbol from ScaleXml as text and lines, placed at statusEtc(1)'s position
    ''' and rotated by its angle negated and converted to radians. GetDrawTextPoint and
    ''' GetDrawLinePoint fill txPt by reference; the points are then scaled by previewInputScale and
    ''' flipped against paperHeight. Normal completion and errors both pass through L0, where the
    ''' pen, brush and font are disposed.
    ''' </summary>
    Private Sub SaveFileSfcScale(ByRef sw As IO.StreamWriter)
        On Error GoTo L0
        Dim paperHeight As Integer = CInt(frmPreview.prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm * Convert.ToDouble(previewInputScale) / 1000.0# * 1000.0#)
        Dim fullWidth As Double = Convert.ToDouble(previewInputScale)

        Dim cosa As Double = Math.Cos(statusEtc(1).Angle / wDegToRad)
        Dim sina As Double = Math.Sin(statusEtc(1).Angle / wDegToRad)

        Dim drawPen As Pen = Nothing
        Dim drawBrush As Brush = Nothing
        Dim drawFont As Font = Nothing
        Dim dFontSize, dPenWidth As Single
        Dim sString As String
        Dim dTextHeight As Double

        Dim drawFontStyle As FontStyle = New FontStyle()
        If statusEtc(1).FontStrikethrough Then drawFontStyle = drawFontStyle Or FontStyle.Strikeout
        If statusEtc(1).FontBold Then drawFontStyle = drawFontStyle Or FontStyle.Bold
        If statusEtc(1).FontItalic Then drawFontStyle = drawFontStyle Or FontStyle.Italic
        If statusEtc(1).FontUnderline Then drawFontStyle = drawFontStyle Or FontStyle.Underline
        dFontSize = statusEtc(1).FontSize
        drawFont = New Font(statusEtc(1).FontName, dFontSize, drawFontStyle)

        If dPenWidth < 1 Then dPenWidth = 1
        drawPen = New Pen(ColorTranslator.FromOle(statusEtc(1).IroOuter), dPenWidth)
        drawBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(1).FontColor))

        Dim txPt() As PointF = Nothing
        For i As Integer = 0 To ScaleXml.TextCount - 1
            ScaleXml.TextData(i).GetDrawTextPoint(txPt, statusEtc(1).X, statusEtc(1).Y, drawFont, statusEtc(1).Angle / wDegToRad * -1)
            sString = ScaleXml.TextData(i).text
            ' Moves the text anchor down by one text height in page coordinates, before the Y
            ' flip.
            txPt(0).Y += GetTextHeightMM(sString, drawFont)
            ' Text height scaled by previewInputScale; the /1000 and *1000 cancel.
            dTextHeight = GetTextHeightMM(sString, drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F * 1000.0F
            SaveFileSfcText(sw, "4SCALE", 7, txPt(0).X * fullWidth, (paperHeight - txPt(0).Y * fullWidth), dTextHeight, sString, 0)
        Next i


        For i As Integer = 0 To ScaleXml.LineCount - 1
            ScaleXml.LineData(i).GetDrawLinePoint(txPt, statusEtc(1).X, statusEtc(1).Y, statusEtc(1).Angle / wDegToRad * -1)
            SaveFileSfcLine(sw, "4SCALE", "CONTINUOUS", 7, txPt(0).X * fullWidth, (paperHeight - txPt(0).Y * fullWidth), txPt(1).X * fullWidth, (paperHeight - txPt(1).Y * fullWidth))
            ' A third point adds a second segment from point 1 to point 2, so one line record
            ' yields one or two segments.
            If txPt.Length > 2 Then SaveFileSfcLine(sw, "4SCALE", "CONTINUOUS", 7, txPt(1).X * fullWidth, (paperHeight - txPt(1).Y * fullWidth), txPt(2).X * fullWidth, (paperHeight - txPt(2).Y * fullWidth))
        Next i
L0:
        If drawPen IsNot Nothing Then drawPen.Dispose()
        If drawBrush IsNot Nothing Then drawBrush.Dispose()
        If drawFont IsNot Nothing Then drawFont.Dispose()

        If Err.Number Then
            ErrorShori("frmMake-DrawPicSCALE")
            Exit Sub
        End If
    End Sub
#End Region
#Region "SFCファイル作成：Entities：方位"
    ''' <summary>
    ''' Same placement steps as SaveFileSfcScale, applied to HouiXml with the position, angle, font
    ''' and colours of statusEtc(2), writing onto layer 4HOUI. Text anchors are moved down by one
    ''' text height before the Y flip, and a line record with three points yields two segments.
    ''' Normal completion and errors both pass through L0 for disposal.
    ''' </summary>
    Private Sub SaveFileSfcHoui(ByRef sw As IO.StreamWriter)
        On Error GoTo L0
        Dim paperHeight As Integer = CInt(frmPreview.prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm * Convert.ToDouble(previewInputScale) / 1000.0# * 1000.0#)
        Dim fullWidth As Double = Convert.ToDouble(previewInputScale)

        Dim drawPen As Pen = Nothing
        Dim drawBrush As Brush = Nothing
        Dim drawFont As Font = Nothing
        Dim dFontSize, dPenWidth As Single
        Dim sString As String
        Dim dTextHeight As Double

        Dim drawFontStyle As FontStyle = New FontStyle()
        If statusEtc(2).FontStrikethrough Then drawFontStyle = drawFontStyle Or FontStyle.Strikeout
        If statusEtc(2).FontBold Then drawFontStyle = drawFontStyle Or FontStyle.Bold
        If statusEtc(2).FontItalic Then drawFontStyle = drawFontStyle Or FontStyle.Italic
        If statusEtc(2).FontUnderline Then drawFontStyle = drawFontStyle Or FontStyle.Underline
        dFontSize = statusEtc(2).FontSize
        drawFont = New Font(statusEtc(2).FontName, dFontSize, drawFontStyle)

        If dPenWidth < 1 Then dPenWidth = 1
        drawPen = New Pen(ColorTranslator.FromOle(statusEtc(2).IroOuter), dPenWidth)
        drawBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(2).FontColor))

        Dim txPt() As PointF = Nothing
        For i As Integer = 0 To HouiXml.TextCount - 1
            HouiXml.TextData(i).GetDrawTextPoint(txPt, statusEtc(2).X, statusEtc(2).Y, drawFont, statusEtc(2).Angle / wDegToRad * -1)
            sString = HouiXml.TextData(i).text
            txPt(0).Y += GetTextHeightMM(sString, drawFont)
            dTextHeight = GetTextHeightMM(sString, drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F * 1000.0F
            SaveFileSfcText(sw, "4HOUI", 7, txPt(0).X * fullWidth, (paperHeight - txPt(0).Y * fullWidth), dTextHeight, sString, 0)
        Next i

        For i As Integer = 0 To HouiXml.LineCount - 1
            HouiXml.LineData(i).GetDrawLinePoint(txPt, statusEtc(2).X, statusEtc(2).Y, statusEtc(2).Angle / wDegToRad * -1)
            SaveFileSfcLine(sw, "4HOUI", "CONTINUOUS", 7, txPt(0).X * fullWidth, (paperHeight - txPt(0).Y * fullWidth), txPt(1).X * fullWidth, (paperHeight - txPt(1).Y * fullWidth))
            If txPt.Length > 2 Then SaveFileSfcLine(sw, "4HOUI", "CONTINUOUS", 7, txPt(1).X * fullWidth, (paperHeight - txPt(1).Y * fullWidth), txPt(2).X * fullWidth, (paperHeight - txPt(2).Y * fullWidth))
        Next i
L0:
        If drawPen IsNot Nothing Then drawPen.Dispose()
        If drawBrush IsNot Nothing Then drawBrush.Dispose()
        If drawFont IsNot Nothing Then drawFont.Dispose()

        If Err.Number Then
            ErrorShori("frmMake-DrawPicHoui")
            Exit Sub
        End If
    End Sub
#End Region
#Region "SFCファイル作成：Entities：WAKU"
    ''' <summary>
    ''' Writes the frame: a rectangle with opposite corners at statusEtc(3) and statusEtc(4), then
    ''' the frame's input fields, texts and lines from WakuXml, positioned relative to statusEtc(4)
    ''' with no rotation. All text uses the font described by statusEtc(3). Normal completion and
    ''' errors both pass through L0, which disposes the drawing objects.
    ''' </summary>
    Private Sub SaveFileSfcWaku(ByRef sw As IO.StreamWriter)
        On Error GoTo L0
        Dim paperHeight As Integer = CInt(frmPreview.prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm * Convert.ToDouble(previewInputScale) / 1000.0# * 1000.0#)
        Dim fullWidth As Double = Convert.ToDouble(previewInputScale)

        Dim drawPen As Pen = Nothing
        Dim drawBrush As Brush = Nothing
        Dim drawFont As Font = Nothing
        Dim dFontSize, dPenWidth As Single
        Dim sString As String
        Dim dTextHeight As Double

        Dim drawFontStyle As FontStyle = New FontStyle()
        If statusEtc(3).FontStrikethrough Then drawFontStyle = drawFontStyle Or FontStyle.Strikeout
        If statusEtc(3).FontBold Then drawFontStyle = drawFontStyle Or FontStyle.Bold
        If statusEtc(3).FontItalic Then drawFontStyle = drawFontStyle Or FontStyle.Italic
        If statusEtc(3).FontUnderline Then drawFontStyle = drawFontStyle Or FontStyle.Underline
        dFontSize = statusEtc(3).FontSize
        drawFont = New Font(statusEtc(3).FontName, dFontSize, drawFontStyle)

        If dPenWidth < 1 Then dPenWidth = 1
        drawPen = New Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), dPenWidth)
        drawBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(3).FontColor))

        ' Corners run (3.X, 3.Y), (3.X, 4.Y), (4.X, 4.Y), (4.X, 3.Y), so the four lines below
        ' close the rectangle in order.
        Dim wkPt(3) As PointF
        wkPt(0).X = (statusEtc(3).X * fullWidth)
        wkPt(0).Y = (paperHeight - statusEtc(3).Y * fullWidth)
        wkPt(1).X = (statusEtc(3).X * fullWidth)
        wkPt(1).Y = (paperHeight - statusEtc(4).Y * fullWidth)
        wkPt(2).X = (statusEtc(4).X * fullWidth)
        wkPt(2).Y = (paperHeight - statusEtc(4).Y * fullWidth)
        wkPt(3).X = (statusEtc(4).X * fullWidth)
        wkPt(3).Y = (paperHeight - statusEtc(3).Y * fullWidth)
        SaveFileSfcLine(sw, "3WAKU", "CONTINUOUS", 7, wkPt(0).X, wkPt(0).Y, wkPt(1).X, wkPt(1).Y)
        SaveFileSfcLine(sw, "3WAKU", "CONTINUOUS", 7, wkPt(1).X, wkPt(1).Y, wkPt(2).X, wkPt(2).Y)
        SaveFileSfcLine(sw, "3WAKU", "CONTINUOUS", 7, wkPt(2).X, wkPt(2).Y, wkPt(3).X, wkPt(3).Y)
        SaveFileSfcLine(sw, "3WAKU", "CONTINUOUS", 7, wkPt(3).X, wkPt(3).Y, wkPt(0).X, wkPt(0).Y)

        ' wkPt is reused from the rectangle and refilled by reference on each GetDrawTextPoint
        ' call; only element 0 is read for text.
        For i As Integer = 0 To WakuXml.InputCount - 1
            WakuXml(i).GetDrawTextPoint(wkPt, statusEtc(4).X, statusEtc(4).Y, drawFont, 0)
            sString = WakuXml(i).text
            wkPt(0).Y += GetTextHeightMM(sString, drawFont)
            dTextHeight = GetTextHeightMM(sString, drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F * 1000.0F
            SaveFileSfcText(sw, "3WAKU", 7, wkPt(0).X * fullWidth, (paperHeight - wkPt(0).Y * fullWidth), dTextHeight, sString, 0)
        Next i
        For i As Integer = 0 To WakuXml.TextCount - 1
            WakuXml.TextData(i).GetDrawTextPoint(wkPt, statusEtc(4).X, statusEtc(4).Y, drawFont, 0)
            sString = WakuXml.TextData(i).text
            wkPt(0).Y += GetTextHeightMM(sString, drawFont)
            dTextHeight = GetTextHeightMM(sString, drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F * 1000.0F
            SaveFileSfcText(sw, "3WAKU", 7, wkPt(0).X * fullWidth, (paperHeight - wkPt(0).Y * fullWidth), dTextHeight, sString, 0)
        Next i

        For i As Integer = 0 To WakuXml.LineCount - 1
            WakuXml.LineData(i).GetDrawLinePoint(wkPt, statusEtc(4).X, statusEtc(4).Y, 0)
            SaveFileSfcLine(sw, "3WAKU", "CONTINUOUS", 7, wkPt(0).X * fullWidth, (paperHeight - wkPt(0).Y * fullWidth), wkPt(1).X * fullWidth, (paperHeight - wkPt(1).Y * fullWidth))
            ' wkPt.Length reflects the array as GetDrawLinePoint leaves it.
            If wkPt.Length > 2 Then SaveFileSfcLine(sw, "3WAKU", "CONTINUOUS", 7, wkPt(1).X * fullWidth, (paperHeight - wkPt(1).Y * fullWidth), wkPt(2).X * fullWidth, (paperHeight - wkPt(2).Y * fullWidth))
        Next i
L0:
        If drawPen IsNot Nothing Then drawPen.Dispose()
        If drawBrush IsNot Nothing Then drawBrush.Dispose()
        If drawFont IsNot Nothing Then drawFont.Dispose()

        If Err.Number Then
            ErrorShori("frmMake-DrawPicWaku")
            Exit Sub
        End If
    End Sub
#End Region
#Region "SFCファイル作成：Entities：Title"
    ''' <summary>
    ''' Writes each title 1..titleCount as one text at its own position on layer 2TITLE, adding an
    ''' underline segment when that title's underline style is set. A font and brush are created and
    ''' disposed for every title.
    ''' </summary>
    Private Sub SaveFileSfcTitle(ByRef sw As IO.StreamWriter)
        Dim paperHeight As Integer = CInt(frmPreview.prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm * Convert.ToDouble(previewInputScale) / 1000.0# * 1000.0#)
        Dim fullWidth As Double = Convert.ToDouble(previewInputScale)

        Dim sString As String
        Dim drawTextHeight As Double
        Dim drawTargetX As Double
        Dim drawTargetY As Double
        Dim dLen As Double

        Dim printHyouMode As Integer = 7     '上辺・縦線
        Dim drawPen As Pen = Nothing
        Dim drawBrush As Brush = Nothing
        Dim drawFont As Font = Nothing
        Dim dNowFontSize As Single
        Dim dPenWidth As Single
        Dim drawFontStyle As FontStyle


        For i As Integer = 1 To titleCount
            dNowFontSize = statusTitle(i).FontSize
            dPenWidth = CSng(gwLineWidth * printPaperScale)

            drawFontStyle = New FontStyle()
            If statusTitle(i).FontStrikethrough Then drawFontStyle = drawFontStyle Or FontStyle.Strikeout
            If statusTitle(i).FontBold Then drawFontStyle = drawFontStyle Or FontStyle.Bold
            If statusTitle(i).FontItalic Then drawFontStyle = drawFontStyle Or FontStyle.Italic
            If statusTitle(i).FontUnderline Then drawFontStyle = drawFontStyle Or FontStyle.Underline
            drawFont = New Font(statusTitle(i).FontName, dNowFontSize, drawFontStyle)
            drawBrush = New SolidBrush(ColorTranslator.FromOle(statusTitle(i).FontColor))

            ' Unlike the table, title coordinates are kept in written units directly, with no
            ' division by 1000.
            drawTargetX = statusTitle(i).X * fullWidth
            drawTargetY = paperHeight - statusTitle(i).Y * fullWidth
            sString = statusTitle(i).Sonota
            drawTextHeight = GetTextHeightMM(sString, drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F * 1000.0F
            SaveFileSfcText(sw, "2TITLE", 7, drawTargetX, drawTargetY, drawTextHeight, sString, 0)
            If statusTitle(i).FontUnderline Then
                dLen = GetTextWidthMM(sString, drawFont) * Convert.ToSingle(previewInputScale) / 1000.0F * 1000.0F
                ' The underline is as long as the scaled text width and lies one tenth of the text
                ' height below the anchor. Example: a height of 5000 puts it 500 lower.
                SaveFileSfcLine(sw, "2TITLE", "CONTINUOUS", 7, drawTargetX, drawTargetY - (drawTextHeight / 10.0#), drawTargetX + dLen, drawTargetY - (drawTextHeight / 10.0#))
            End If
            drawFont.Dispose()
            drawBrush.Dispose()
        Next i
    End Sub
#End Region

#Region "SFCファイル作成：ユーティリティ"
    Private Sub WriteLine(ByRef sw As IO.StreamWriter, ByVal s As String)
        mnLineNumber += 1
        Dim sb As New System.Text.StringBuilder
        sb.Clear()
        sb.Append(str_sfcHeader)
        sb.Append("#" & (mnLineNumber * 10).ToString & " = " & s & vbCrLf)
        sb.Append(str_sfcFooter)
        sw.Write(sb.ToString)
    End Sub
    ''' <summary>
    ''' Shared instance counter starting at 0. Nothing in the class resets it, so a second FileSave
    ''' on the same object continues the numbering instead of restarting at #10.
    ''' </summary>
    Private mnLineNumber As Integer
    ''' <summary>
    ''' Opening marker line written before every numbered instance.
    ''' </summary>
    Private str_sfcHeader As String = "/*SXF" & vbCrLf
    ''' <summary>
    ''' Closing marker plus an empty line, separating consecutive instances.
    ''' </summary>
    Private str_sfcFooter As String = "SXF*/" & vbCrLf & vbCrLf
#End Region

End Class
