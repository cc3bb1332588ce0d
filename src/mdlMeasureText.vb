''' <summary>
''' Measures text drawn in a given font in several ways and caches each result in one shared
''' Hashtable, keyed by the hash of the text, the font attributes and a suffix naming the kind of
''' measurement. Layout sizes come from Graphics.MeasureString or MeasureCharacterRanges on a
''' one-pixel canvas. The "Correct" sizes instead draw the text into a scratch bitmap and scan for
''' the pixels that changed, which gives the inked extent. Every returned value is multiplied by
''' hoseiFontSize, and the MM variants are then multiplied by gwConvertPixelToMm. ClearTextWidthData
''' empties the cache so that later calls measure again.
''' </summary>
Module mdlMeasureText

    ''' <summary>
    ''' Cache shared by every measuring function. Each key is an Integer hash code, and the suffixes
    ''' such as /Width and /ClientHeight keep different kinds of measurement of the same text apart.
    ''' Values are stored as Integer or Single depending on the function, and each function reads
    ''' them back with its own CType.
    ''' </summary>
    Private textWidths As New Hashtable
    ''' <summary>
    ''' One-pixel bitmap that serves only as the Graphics source for measuring and as the source of
    ''' the DPI values. Text is never drawn onto it.
    ''' </summary>
    Private canvas As New Bitmap(1, 1)
    ''' <summary>
    ''' Multiplier applied to every value a measuring function returns. At 1.0 the results equal the
    ''' raw cached measurements.
    ''' </summary>
    Private hoseiFontSize As Double = 1.0

    Friend Function GetTextHeightMM(s As String, fnt As Font) As Single
        Return GetTextClientHeight(s, fnt) * gwConvertPixelToMm
    End Function

    Friend Function GetTextWidthMM(s As String, fnt As Font) As Single
        Return GetTextClientWidth(s, fnt) * gwConvertPixelToMm
    End Function

    Friend Function GetTextWidthMMWithSpace(s As String, fnt As Font) As Single
        ' The layout width of "_" minus its character-range width is the padding MeasureString
        ' adds around text. Adding it to the client width gives a width that includes that margin,
        ' which is then converted to millimetres.
        Dim es As Double = GetTextWidth("_", fnt) - GetTextClientWidth("_", fnt)
        Return (GetTextClientWidth(s, fnt) + es) * gwConvertPixelToMm
    End Function

    Friend Function GetTextCorrectLineHeight(fnt As Font) As Integer
        ' Uses one fixed sample string, so every call for the same font shares a single cached
        ' entry whatever text is actually laid out.
        Return GetTextCorrectHeight("あいうえお￥①｜□", fnt)
    End Function

    Friend Function GetTextCorrectHeight(s As String, fnt As Font) As Integer
        ' Text for which ThatsNull gives zero length is replaced by "①", so a height is still
        ' produced.
        If MdlLand.ThatsNull(s).Length = 0 Then s = "①"
        ' Unlike the other keys, this one uses Font.ToString together with the Bold and Italic
        ' flags.
        Dim str As String = s & fnt.ToString & fnt.Bold.ToString & fnt.Italic.ToString
        Dim key = (str & "/CorrectHeight").GetHashCode


        Dim TextWidth As Integer

        If textWidths.ContainsKey(key) Then
            TextWidth = CType(textWidths(key), Integer)
        Else
            Using g As Graphics = Graphics.FromImage(canvas)
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                g.PageUnit = GraphicsUnit.Display
                Dim stringFormat As StringFormat = New StringFormat(StringFormat.GenericDefault)
                '文字列を描画するのに必要な大きさをMeasureStringメソッドで調べる
                Dim sizeF As SizeF = g.MeasureString(s, fnt, 1000, stringFormat)

                '文字列が実際に描画される大きさを取得する
                Dim r As Rectangle = MeasureStringPrecisely(g, s, fnt,
                    New Size(CType(sizeF.Width, Integer), CType(sizeF.Height, Integer)),
                    stringFormat)
                ' Only the height of the inked rectangle is used, and it is cached as an Integer.
                ' The scratch bitmap matches the MeasureString box exactly, with no extra margin.
                ' Text that leaves no ink yields Rectangle.Empty and so a height of 0.
                TextWidth = r.Height
                textWidths.Add(key, r.Height)
                stringFormat.Dispose()
                g.Dispose()
            End Using
        End If
        Return TextWidth * hoseiFontSize
    End Function

    Friend Function GetDPIHorizontal() As Single
        Dim e As Single = canvas.HorizontalResolution
        If e <= 0 Then
            ' ------------------------------------------------------------------
            '   取得に失敗した場合、96 DPI と仮定する
            '   （色々試した結果、WOW64 環境（64bit Windows XP）で失敗）
            ' ------------------------------------------------------------------
            e = 96.0F
        End If
        Return e
    End Function

    Friend Function GetDPIVertical() As Single
        Dim e As Single = canvas.VerticalResolution
        If e <= 0 Then
            ' ------------------------------------------------------------------
            '   取得に失敗した場合、96 DPI と仮定する
            '   （色々試した結果、WOW64 環境（64bit Windows XP）で失敗）
            ' ------------------------------------------------------------------
            e = 96.0F
        End If
        Return e
    End Function

    Friend Function GetTextCorrectWidthInch(s As String, fnt As Font) As Double
        Dim e As Single = canvas.HorizontalResolution
        If e <= 0 Then
            ' ------------------------------------------------------------------
            '   取得に失敗した場合、96 DPI と仮定する
            '   （色々試した結果、WOW64 環境（64bit Windows XP）で失敗）
            ' ------------------------------------------------------------------
            e = 96.0F
        End If
        ' Converts the inked width in bitmap pixels to inches using the canvas DPI. For example,
        ' 192 pixels at 96 DPI gives 2.0.
        Return GetTextCorrectWidth(s, fnt, True) / e
    End Function

    Friend Function GetTextCorrectWidth(s As String, fnt As Font) As Integer
        Return GetTextCorrectWidth(s, fnt, True)
    End Function

    ''' <summary>
    ''' When bNormal is True, the text is bracketed by "─" on both sides, so leading and trailing
    ''' spaces that leave no ink still widen the measured span. Twice the inked width of a lone "─"
    ''' is then subtracted. That lone width is fetched with bNormal False, which measures raw ink
    ''' and is cached under its own key, because CInt(bNormal) is part of the key.
    ''' </summary>
    Private Function GetTextCorrectWidth(s As String, fnt As Font, bNormal As Boolean) As Integer
        If MdlLand.ThatsNull(s).Length = 0 Then Return 0
        Dim str As String = s & "|" & fnt.Name & "|" & fnt.Size.ToString &
                            (CInt(fnt.Bold).ToString &
                            "|" & CInt(fnt.Italic).ToString) & "|" & CInt(bNormal).ToString
        Dim key = (str & "/CorrectWidth").GetHashCode


        Dim TextWidth As Integer

        If textWidths.ContainsKey(key) Then
            TextWidth = CType(textWidths(key), Integer)
        Else
            Dim g As Graphics = Graphics.FromImage(canvas)
            Try
                Dim iChk As Integer
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                g.PageUnit = GraphicsUnit.Display
                If bNormal = True Then
                    s = "─" & s & "─"
                    ' Example: if "─ a ─" inks 40 pixels and a single "─" inks 12, the result is
                    ' 40 - 24 = 16 for the text between the dashes, spaces included.
                    iChk = GetTextCorrectWidth("─", fnt, False) * 2
                End If

                '格子に描画される文字列に適したサイズを取得
                Dim stringFormat As StringFormat = New StringFormat(StringFormat.GenericDefault)
                '文字列を描画するのに必要な大きさをMeasureStringメソッドで調べる
                Dim sizeF As SizeF = g.MeasureString(s, fnt, 1000, stringFormat)
                '文字列が実際に描画される大きさを取得する
                Dim r As Rectangle = MeasureStringPrecisely(g, s, fnt,
                    New Size(CType(sizeF.Width * 1.5, Integer), CType(sizeF.Height * 1.5, Integer)),
                    stringFormat)
                ' r comes from a bitmap 1.5 times the MeasureString box, which leaves room for
                ' glyphs that overhang their layout box. iChk stays 0 when bNormal is False, so
                ' the raw ink width is kept.
                TextWidth = r.Width - iChk
                textWidths.Add(key, TextWidth)
                stringFormat.Dispose()
                g.Dispose()
            Finally
                g?.Dispose()
            End Try
        End If
        Return TextWidth * hoseiFontSize
    End Function

    Private Function GetTextCorrectWidthWithSpace(s As String, fnt As Font, bGetSpacing As Boolean) As Integer
        Dim w = GetTextCorrectWidth(s, fnt)
        If bGetSpacing = True Then
            ' Adds the MeasureString padding of "_", its layout width minus its character-range
            ' width, to the inked width. CInt rounds that padding to whole pixels.
            w = w + CInt(GetTextWidth("_", fnt) - GetTextClientWidth("_", fnt))
        End If

        Return w

    End Function
    ''' <summary>
    ''' Draws the text in black into a fresh bitmap of proposedSize that takes its resolution from g
    ''' and copies g's text rendering settings, so the ink matches what g would produce. It returns
    ''' the bounding box of the pixels that changed. A proposedSize with zero width or height makes
    ''' the Bitmap constructor throw.
    ''' </summary>
    Private Function MeasureStringPrecisely(
         ByRef g As Graphics,
         ByVal text As String, ByVal font As Font,
         ByVal proposedSize As Size, ByVal stringFormat As StringFormat) As Rectangle
        Dim r As Rectangle
        Using bmp As New Bitmap(proposedSize.Width, proposedSize.Height, g)
            Using g2 As Graphics = Graphics.FromImage(bmp)
                g2.TextRenderingHint = g.TextRenderingHint
                g2.TextContrast = g.TextContrast
                g2.PixelOffsetMode = g.PixelOffsetMode

                '背景色を知る
                Dim backColor As Color = bmp.GetPixel(0, 0)
                'fontで描画
                g2.DrawString(text, font, Brushes.Black,
                    New RectangleF(0, 0, proposedSize.Width, proposedSize.Height), stringFormat)

                ' Pixel (0,0) was read before drawing, so any pixel that now differs from it
                ' counts as ink. The result is in bitmap pixels, and it is Rectangle.Empty when
                ' the text leaves no ink, as with a string of spaces.
                r = MeasureForegroundArea(bmp, backColor)

                g2.Dispose()
            End Using
            bmp.Dispose()

            Return r

        End Using

    End Function

    ''' <summary>
    ''' Scans the bitmap for pixels that differ from backColor: left and right are the first and
    ''' last inked columns, top and bottom the first and last inked rows.
    ''' </summary>
    Private Function MeasureForegroundArea(ByVal bmp As Bitmap,
        ByVal backColor As Color) As Rectangle
        '背景色
        Dim secBColor As Integer = backColor.ToArgb
        '幅と高さ
        Dim imgWidth As Integer = bmp.Width
        Dim imgHeight As Integer = bmp.Height
        'チェックする位置
        Dim x As Integer, y As Integer
        '左
        Dim left As Integer = -1
        ' Scans column by column, and the first column holding any non-background pixel becomes
        ' left. If no column does, the bitmap is blank and Empty is returned.
        For x = 0 To imgWidth - 1
            For y = 0 To imgHeight - 1
                If bmp.GetPixel(x, y).ToArgb <> secBColor Then
                    left = x
                    Exit For
                End If
            Next y
            If 0 <= left Then
                Exit For
            End If
        Next x
        If left < 0 Then
            Return Rectangle.Empty
        End If
        '右
        Dim right As Integer = -1
        ' Scans from the last column back to just past left. When only one column holds ink this
        ' finds nothing, and right falls back to left.
        For x = imgWidth - 1 To left + 1 Step -1
            For y = 0 To imgHeight - 1
                If bmp.GetPixel(x, y).ToArgb <> secBColor Then
                    right = x
                    Exit For
                End If
            Next y
            If 0 <= right Then
                Exit For
            End If
        Next x
        If right < 0 Then
            right = left
        End If
        '上
        Dim top As Integer = -1
        ' Rows are checked only across columns left to right, because no ink lies outside them.
        For y = 0 To imgHeight - 1
            For x = left To right
                If bmp.GetPixel(x, y).ToArgb <> secBColor Then
                    top = y
                    Exit For
                End If
            Next x
            If 0 <= top Then
                Exit For
            End If
        Next y
        If top < 0 Then
            Return Rectangle.Empty
        End If
        '下
        Dim bottom As Integer = -1
        ' Scans from the bottom row up to just past top. A single inked row leaves bottom equal to
        ' top.
        For y = imgHeight - 1 To top + 1 Step -1
            For x = left To right
                If bmp.GetPixel(x, y).ToArgb <> secBColor Then
                    bottom = y
                    Exit For
                End If
            Next x
            If 0 <= bottom Then
                Exit For
            End If
        Next y
        If bottom < 0 Then
            bottom = top
        End If

        ' Example: ink in columns 3 to 7 and rows 2 to 9 gives Rectangle(3, 2, 5, 8), since both
        ' ends are counted inclusively.
        Return New Rectangle(left, top, right - left + 1, bottom - top + 1)
    End Function

    Friend Function GetTextLineHeight(fnt As Font) As Integer
        Return GetTextHeight("あいうえお￥①｜□", fnt)
    End Function
    ''' <summary>
    ''' Returns the full MeasureString layout height, padding included, cached as Single. This
    ''' differs from the character-range height of GetTextClientHeight and the inked height of
    ''' GetTextCorrectHeight.
    ''' </summary>
    Private Function GetTextHeight(s As String, fnt As Font) As Single
        If MdlLand.ThatsNull(s).Length = 0 Then s = "あ"
        Dim str As String = s & fnt.Name & fnt.Size.ToString & CInt(fnt.Bold).ToString & CInt(fnt.Italic).ToString
        Dim key = (str & "/Height").GetHashCode

        Dim TextHeight As Single

        If textWidths.ContainsKey(key) Then
            TextHeight = CType(textWidths(key), Single)
        Else
            Using g As Graphics = Graphics.FromImage(canvas)
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                g.PageUnit = GraphicsUnit.Display
                Dim sizef As SizeF = g.MeasureString(s, fnt)
                TextHeight = sizef.Height
                textWidths.Add(key, sizef.Height)
                g.Dispose()
            End Using
        End If
        Return TextHeight * hoseiFontSize
    End Function

    Private Function GetTextWidth(s As String, fnt As Font) As Single
        ' Empty text returns 0 here, before the Substring calls below, which need at least one
        ' character.
        If MdlLand.ThatsNull(s).Length = 0 Then Return 0
        Dim str As String = s & fnt.Name & fnt.Size.ToString &
                            CInt(fnt.Bold).ToString & CInt(fnt.Italic).ToString
        Dim key = (str & "/Width").GetHashCode


        Dim TextWidth As Single
        Dim tadaSpaceWidth As Single
        If textWidths.ContainsKey(key) Then
            TextWidth = CType(textWidths(key), Single)
        Else
            Using g As Graphics = Graphics.FromImage(canvas)
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                g.PageUnit = GraphicsUnit.Display
                'MeasureStringは空白を無視してしまうため、下記を追加する
                If s.Substring(0, 1) = " " OrElse s.Substring(0, 1) = "　" Then
                    s = "_" & s
                    'ただし、先頭に付けた「_」のぶんの幅は差し引く
                    tadaSpaceWidth += g.MeasureString("__", fnt).Width - g.MeasureString("_", fnt).Width
                End If
                ' A lone space " " first becomes "_ ", then "_ _", and two advances of "_" (width
                ' of "__" minus width of "_") are removed. The cache key still uses the unpadded
                ' text.
                If s.Substring(s.Length - 1, 1) = " " OrElse s.Substring(s.Length - 1, 1) = "　" Then
                    s = s & "_"
                    'ただし、末尾に付けた「_」のぶんの幅は差し引く
                    tadaSpaceWidth += g.MeasureString("__", fnt).Width - g.MeasureString("_", fnt).Width
                End If
                TextWidth = g.MeasureString(s, fnt).Width '切れてしまう
                TextWidth -= tadaSpaceWidth
                textWidths.Add(key, TextWidth)
                g.Dispose()
            End Using
        End If
        Return TextWidth * hoseiFontSize
    End Function

    Friend Function GetTextClientLineHeight(fnt As Font) As Integer
        Return GetTextClientHeight("あいうえお￥①｜□", fnt)
    End Function

    Friend Function GetTextClientLineHeightMM(fnt As Font) As Double
        Return GetTextClientHeight("あいうえお￥①｜□", fnt) * gwConvertPixelToMm
    End Function

    ''' <summary>
    ''' The height is the bounds of one character range covering the whole text, laid out in a 500
    ''' by 250 box with the generic default format. Without NoWrap, text wider than 500 wraps inside
    ''' that box, which adds to the height.
    ''' </summary>
    Friend Function GetTextClientHeight(s As String, fnt As Font) As Single
        If MdlLand.ThatsNull(s).Length = 0 Then s = "あ"
        Dim str As String = s & fnt.Name & fnt.Size.ToString & CInt(fnt.Bold).ToString & CInt(fnt.Italic).ToString
        Dim key = (str & "/ClientHeight").GetHashCode

        Dim TextHeight As Single

        If textWidths.ContainsKey(key) Then
            TextHeight = CType(textWidths(key), Single)
        Else
            Using g As Graphics = Graphics.FromImage(canvas)
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                g.PageUnit = GraphicsUnit.Display
                Dim sf As New StringFormat(StringFormat.GenericDefault)
                Dim ranges(0) As CharacterRange
                ranges(0) = New CharacterRange(0, s.Length)
                sf.SetMeasurableCharacterRanges(ranges)
                Dim regions As Region() = g.MeasureCharacterRanges(s, fnt,
                    New RectangleF(0, 0, 500, 250), sf)
                TextHeight = regions(0).GetBounds(g).Height
                textWidths.Add(key, regions(0).GetBounds(g).Height)
                sf.Dispose()
                g.Dispose()
            End Using
        End If
        Return TextHeight * hoseiFontSize
    End Function

    Friend Function GetTextClientWidth(s As String, fnt As Font) As Single
        If MdlLand.ThatsNull(s).Length = 0 Then Return 0
        Dim str As String = s & fnt.Name & fnt.Size.ToString &
                            CInt(fnt.Bold).ToString & CInt(fnt.Italic).ToString
        ' The width is the character-range bounds of the whole text, which leaves out the padding
        ' MeasureString adds at the ends. Leading and trailing spaces get the same underscore
        ' treatment as in GetTextWidth.
        Dim key = (str & "/ClientWidth").GetHashCode

        Dim TextWidth As Single
        Dim tadaSpaceWidth As Single

        If textWidths.ContainsKey(key) Then
            TextWidth = CType(textWidths(key), Single)
        Else
            Using g As Graphics = Graphics.FromImage(canvas)
                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                g.PageUnit = GraphicsUnit.Display

                Dim modosi As Single = 0.0F
                modosi = g.MeasureString("あ", fnt).Width - (g.MeasureString("ああ", fnt).Width - g.MeasureString("あ", fnt).Width)
                'MeasureStringは空白を無視してしまうため、下記を追加する
                If s.Substring(0, 1) = " " OrElse s.Substring(0, 1) = "　" Then
                    s = "_" & s
                    'ただし、先頭に付けた「_」のぶんの幅は差し引く
                    tadaSpaceWidth += g.MeasureString("__", fnt).Width - g.MeasureString("_", fnt).Width
                End If
                If s.Substring(s.Length - 1, 1) = " " OrElse s.Substring(s.Length - 1, 1) = "　" Then
                    s = s & "_"
                    'ただし、末尾に付けた「_」のぶんの幅は差し引く
                    tadaSpaceWidth += g.MeasureString("__", fnt).Width - g.MeasureString("_", fnt).Width
                End If
                Dim sf As New StringFormat
                Dim ranges(0) As CharacterRange
                ranges(0) = New CharacterRange(0, s.Length)
                sf.SetMeasurableCharacterRanges(ranges)
                ' NoWrap and NoClip keep text wider than the 500-unit box on one line and
                ' unclipped, so the full width is measured.
                sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
                Dim area As RectangleF = New RectangleF(0, 0, 500, 250)
                Dim regions As Region() = g.MeasureCharacterRanges(s, fnt, area, sf)
                TextWidth = regions(0).GetBounds(g).Width
                ' Removes the advances of the added underscores, so the cached value covers only
                ' the caller's text.
                TextWidth -= tadaSpaceWidth
                textWidths.Add(key, TextWidth)
                sf.Dispose()
                g.Dispose()
            End Using
        End If
        Return TextWidth * hoseiFontSize
    End Function

    ''' <summary>
    ''' Drops every kind of cached measurement at once, and each later call measures and caches
    ''' again.
    ''' </summary>
    Friend Sub ClearTextWidthData()
        textWidths.Clear()
    End Sub

    Friend Sub SetFontSizeHosei(wValue As Double)
    End Sub

End Module
