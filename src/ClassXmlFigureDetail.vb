' Holds one drawing element of a figure (an input box, a fixed text, or a line of up to four
' points) read from a semicolon-separated setting string, and turns it back into that string or
' into points for drawing. Input fills fields according to kind, so kind, and for input elements
' parent, must be set before Input is called. Output and GetDrawLinePoint both decide how many
' points exist from whether x3,y3 and x4,y4 are zero. The draw routines rotate local coordinates
' by the figure angle and add the figure position, and ConvertText swaps the shown text through an
' original-to-replacement list.
Imports System.Drawing
Imports System.Drawing.Text

''' <summary>
''' 図形属性の詳細クラス
''' </summary>
Friend Class ClassXmlFigureDetail

    ''' <summary>図形の種類</summary>
    Friend kind As genumsXmlFigureDetailKind

    ''' <summary>要素番号</summary>
    Friend index As Integer

    ''' <summary>内容名称</summary>
    Friend name As String = ""
    ''' <summary>内容文字</summary>
    Friend text As String = ""

    ''' <summary>元々の文字列「text」</summary>
    Friend textOriginal As String = ""

    ''' <summary>直線座標1(左上)／円中心座標X</summary>
    Friend x1 As Single
    ''' <summary>直線座標1(左上)／円中心座標Y</summary>
    Friend y1 As Single
    ''' <summary>直線座標2(右下)／円半径X</summary>
    Friend x2 As Single
    ''' <summary>直線座標2(右下)／円半径Y</summary>
    Friend y2 As Single
    ''' <summary>以降の座標点X(LINEの場合)</summary>
    Friend x3 As Single
    ''' <summary>以降の座標点Y(LINEの場合)</summary>
    Friend y3 As Single
    ''' <summary>以降の座標点X(LINEの場合)</summary>
    Friend x4 As Single
    ''' <summary>以降の座標点Y(LINEの場合)</summary>
    Friend y4 As Single

    ''' <summary>テキストの場合 必要なら</summary>
    Friend align As ContentAlignment = ContentAlignment.TopLeft

    ''' <summary>LINEの場合 線の太さ</summary>
    Friend perLineWidth As Single = 1

    ''' <summary>LINEの場合 四辺形を塗る場合</summary>
    Friend fill As Boolean

    ''' <summary>属する図形</summary>
    Friend parent As ClassXmlFigure = Nothing

    ''' <summary>
    ''' セッティングXMLの入力
    ''' </summary>
    ''' <param name="s"></param>
    Friend Sub Input(ByVal s As String, ByVal indexA As Integer)
        ' Fields are name;coordinates;align for input and text elements and
        ' name;coordinates;fill;width for lines, the coordinate field itself being comma
        ' separated.
        Dim sSplit = s.Split(";")
        index = indexA
        Select Case kind
            Case genumsXmlFigureDetailKind.eInput
                ' Padding to three fields lets a string without an alignment part parse, the
                ' missing entry becoming Nothing, which alignTextToIndex maps to TopLeft; fields
                ' past the third are discarded. The coordinate field must be present, since
                ' sSplit(1) is split directly.
                ReDim Preserve sSplit(2)
                name = sSplit(0)
                text = "" : textOriginal = ""
                Dim xyxysplit = sSplit(1).Split(",")
                ' Short coordinate lists such as "3,4" are padded so that four entries can always
                ' be indexed.
                If xyxysplit.Length < 4 Then ReDim Preserve xyxysplit(3)
                x1 = ThatsNullNum(xyxysplit(0))
                y1 = ThatsNullNum(xyxysplit(1))
                x2 = ThatsNullNum(xyxysplit(2))
                y2 = ThatsNullNum(xyxysplit(3))
                ' Input and text boxes have no third point; zeroing x3,y3 makes Output and the
                ' draw routines treat them as two-corner boxes.
                x3 = 0 : y3 = 0
                ' 文字位置合わせ
                align = alignTextToIndex(sSplit(2))
                ' Requires parent to be set; it receives this detail only after all fields are
                ' parsed.
                parent.LoadInputValue(Me)
            Case genumsXmlFigureDetailKind.eText
                ReDim Preserve sSplit(2)
                name = sSplit(0)
                ' Text elements show their name; textOriginal keeps it as the key ConvertText
                ' matches against even after text has been replaced.
                text = name : textOriginal = name
                Dim xyxysplit = sSplit(1).Split(",")
                If xyxysplit.Length < 4 Then ReDim Preserve xyxysplit(3)
                x1 = ThatsNullNum(xyxysplit(0)) : y1 = ThatsNullNum(xyxysplit(1)) : x2 = ThatsNullNum(xyxysplit(2)) : y2 = ThatsNullNum(xyxysplit(3))
                x3 = 0 : y3 = 0
                ' 文字位置合わせ
                align = alignTextToIndex(sSplit(2))
            Case genumsXmlFigureDetailKind.eLine
                ' Lines need four fields (name, coordinates, fill flag, width); name is not stored
                ' for lines, so it keeps its previous value.
                ReDim Preserve sSplit(3)
                Dim xyxysplit = sSplit(1).Split(",")
                ' Eight entries cover four points; a third or fourth point that ends up 0,0 counts
                ' as absent in Output and GetDrawLinePoint.
                If xyxysplit.Length < 8 Then ReDim Preserve xyxysplit(7)
                x1 = ThatsNullNum(xyxysplit(0)) : y1 = ThatsNullNum(xyxysplit(1)) : x2 = ThatsNullNum(xyxysplit(2)) : y2 = ThatsNullNum(xyxysplit(3))
                x3 = ThatsNullNum(xyxysplit(4)) : y3 = ThatsNullNum(xyxysplit(5)) : x4 = ThatsNullNum(xyxysplit(6)) : y4 = ThatsNullNum(xyxysplit(7))
                fill = fillTextToIndex(sSplit(2))
                perLineWidth = ThatsNullNum(sSplit(3))
        End Select
    End Sub

    ''' <summary>
    ''' 文字列を列挙子に変換
    ''' </summary>
    ''' <param name="s"></param>
    Private Function alignTextToIndex(ByVal s As String) As ContentAlignment
        ' Codes are two letters, vertical position (T, M, B) then horizontal (L, C, R), matched
        ' case-insensitively; Nothing from padding becomes "" and, like any unknown code, yields
        ' TopLeft.
        Select Case If(s, "").ToUpper
            Case "BC" : Return ContentAlignment.BottomCenter
            Case "BL" : Return ContentAlignment.BottomLeft
            Case "BR" : Return ContentAlignment.BottomRight
            Case "MC" : Return ContentAlignment.MiddleCenter
            Case "ML" : Return ContentAlignment.MiddleLeft
            Case "MR" : Return ContentAlignment.MiddleRight
            Case "TC" : Return ContentAlignment.TopCenter
            Case "TL" : Return ContentAlignment.TopLeft
            Case "TR" : Return ContentAlignment.TopRight
        End Select
        Return ContentAlignment.TopLeft
    End Function

    ''' <summary>
    ''' 文字列を列挙子に変換
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    Private Function fillTextToIndex(ByVal s As String) As Boolean
        ' Only "F" or "f" gives True; anything else, including a missing flag, gives False.
        Select Case If(s, "").ToUpper
            Case "F" : Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' 出力分をカンマ区切り文字列で返す
    ''' </summary>
    Friend Function Output() As String
        ' Output format is name;x1,y1,x2,y2[,x3,y3[,x4,y4]];align;width, with the fill flag
        ' in place of align for lines. Example: name "A", box
        ' 1,2,3,4, MiddleCenter and width 1 give "A;1,2,3,4;MC;1".
        Dim s As String = name & ";"
        ' Uses the same zero tests as GetDrawLinePoint, so a third point exactly at 0,0 is treated
        ' as absent; for example x3,y3 = 5,6 with x4,y4 = 0,0 writes six numbers.
        If x3 = 0 AndAlso y3 = 0 Then
            s &= String.Join(",", x1, y1, x2, y2) & ";"
        ElseIf x4 = 0 AndAlso y4 = 0 Then
            s &= String.Join(",", x1, y1, x2, y2, x3, y3) & ";"
        Else
            s &= String.Join(",", x1, y1, x2, y2, x3, y3, x4, y4) & ";"
        End If
        ' Lines write the fill flag ("F" or empty) where other kinds write the alignment code,
        ' matching the field order Input reads.
        If kind = genumsXmlFigureDetailKind.eLine Then
            s &= If(fill, "F", "") & ";"
        Else
            s &= alignIndexToText(align) & ";"
        End If
        ' Width is appended for every kind, though Input reads it back only for lines.
        s &= perLineWidth
        Return s
    End Function

    ''' <summary>
    ''' 列挙子を文字列に変換
    ''' </summary>
    ''' <param name="align"></param>
    Private Function alignIndexToText(ByVal align As ContentAlignment) As String
        ' Inverse of alignTextToIndex; any value other than the nine listed yields an empty code,
        ' which alignTextToIndex reads back as TopLeft.
        Select Case align
            Case ContentAlignment.BottomCenter : Return "BC"
            Case ContentAlignment.BottomLeft : Return "BL"
            Case ContentAlignment.BottomRight : Return "BR"
            Case ContentAlignment.MiddleCenter : Return "MC"
            Case ContentAlignment.MiddleLeft : Return "ML"
            Case ContentAlignment.MiddleRight : Return "MR"
            Case ContentAlignment.TopCenter : Return "TC"
            Case ContentAlignment.TopLeft : Return "TL"
            Case ContentAlignment.TopRight : Return "TR"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' 描画すべきラインの座標を配列で返す
    ''' </summary>
    ''' <param name="ps">座標の配列</param>
    ''' <param name="sXmm">図形上の座標X</param>
    ''' <param name="sYmm">図形上の座標Y</param>
    ''' <param name="ang">図形の角度</param>
    Friend Sub GetDrawLinePoint(ByRef ps() As PointF, ByVal sXmm As Single, ByVal sYmm As Single, ByVal ang As Double)

        ' 回転必要
        Dim angsin As Double = Math.Sin(ang)
        Dim angcos As Double = Math.Cos(ang)

        ' Each point is rotated by ang radians about the figure origin and shifted by sXmm,sYmm: X
        ' = sX + x·cos + y·sin, Y = sY + y·cos − x·sin. For ang = π/2 (sin 1, cos 0), point 10,0
        ' lands at sX, sY − 10. ps is reallocated to two, three or four points.
        If x3 = 0 AndAlso y3 = 0 Then
            ReDim ps(1)
            ps(0).X = sXmm + (x1) * angcos + (y1) * angsin
            ps(0).Y = sYmm + (y1) * angcos - (x1) * angsin

            ps(1).X = sXmm + (x2) * angcos + (y2) * angsin
            ps(1).Y = sYmm + (y2) * angcos - (x2) * angsin
        ElseIf x4 = 0 AndAlso y4 = 0 Then
            ReDim ps(2)
            ps(0).X = sXmm + (x1) * angcos + (y1) * angsin
            ps(0).Y = sYmm + (y1) * angcos - (x1) * angsin

            ps(1).X = sXmm + (x2) * angcos + (y2) * angsin
            ps(1).Y = sYmm + (y2) * angcos - (x2) * angsin

            ps(2).X = sXmm + (x3) * angcos + (y3) * angsin
            ps(2).Y = sYmm + (y3) * angcos - (x3) * angsin
        Else
            ReDim ps(3)
            ps(0).X = sXmm + (x1) * angcos + (y1) * angsin
            ps(0).Y = sYmm + (y1) * angcos - (x1) * angsin

            ps(1).X = sXmm + (x2) * angcos + (y2) * angsin
            ps(1).Y = sYmm + (y2) * angcos - (x2) * angsin

            ps(2).X = sXmm + (x3) * angcos + (y3) * angsin
            ps(2).Y = sYmm + (y3) * angcos - (x3) * angsin

            ps(3).X = sXmm + (x4) * angcos + (y4) * angsin
            ps(3).Y = sYmm + (y4) * angcos - (x4) * angsin
        End If
    End Sub

    ''' <summary>
    ''' 描画すべきラインはSolidフィルかを返す
    ''' </summary>
    ''' <returns>Solidならtrue、そうでなければfalse</returns>
    Friend Function IsLineFill() As Boolean
        Return fill
    End Function

    ''' <summary>
    ''' 描画すべきテキストの座標配列を返す
    ''' </summary>
    ''' <param name="ps">座標の配列</param>
    ''' <param name="sXmm">図形上の座標X</param>
    ''' <param name="sYmm">図形上の座標Y</param>
    ''' <param name="fnt">テキスト描画に使用するフォント</param>
    Friend Sub GetDrawTextPoint(ByRef ps() As PointF, ByVal sXmm As Single, ByVal sYmm As Single, ByVal fnt As Font, ByVal ang As Double)

        ' x1,y1が小さく、x2,y2が大きくなるようにしておく
        Dim x1 As Single = Me.x1
        Dim y1 As Single = Me.y1
        Dim x2 As Single = Me.x2
        Dim y2 As Single = Me.y2

        ' Swapping works on local copies only, so the stored corners keep their order while the
        ' anchor below always starts from the smaller, top-left corner.
        If x1 > x2 Then
            Dim wx = x1 : x1 = x2 : x2 = wx
        End If
        If y1 > y2 Then
            Dim wy = y1 : y1 = y2 : y2 = wy
        End If

        ' Text size from GetTextWidthMM and GetTextHeightMM, used to shift the anchor so the text
        ' lines up with the chosen edge of the box.
        Dim wid = GetTextWidthMM(text, fnt)
        Dim hei = GetTextHeightMM(text, fnt)
        ' 回転必要
        Dim angsin As Double = Math.Sin(ang)
        Dim angcos As Double = Math.Cos(ang)

        ' Only ps(0) is filled, as the text's drawing position; the -1,-1 marker records that no
        ' alignment branch below has set it yet.
        ReDim ps(1)
        ps(0).X = -1
        ps(0).Y = -1
        ' Each case moves x1,y1 to the box point matching the alignment (BottomRight uses x2,y2,
        ' centres use midpoints), rotates it like GetDrawLinePoint and subtracts a text-size
        ' offset chosen by angle range.
        Select Case align
            '   左上(ContentAlignment.TopLeft)、 上中央(ContentAlignment.TopCenter)、 右上(ContentAlignment.TopRight)
            '   左中央(ContentAlignment.MiddleLeft)、中央(ContentAlignment.MiddleCenter)、  右中央(ContentAlignment.MiddleRight)
            '   左下(ContentAlignment.BottomLeft)、 下中央(ContentAlignment.BottomCenter)、 右下(ContentAlignment.BottomRight)
            Case ContentAlignment.BottomCenter
                ' Box 0,0–10,4 gives anchor 5,4; at ang = 0 the first angle branch yields X = sX +
                ' 5 − wid/2 and Y = sY + 4 − hei, centring the text's bottom edge on the box's
                ' bottom.
                x1 = x1 + CSng((x2 - x1) / 2)
                y1 = y2
                ' Ranges are tested in order: ang > 0 sets nothing; [-π/2, 0] or below -2π takes
                ' the first formula; then [-π, -π/2), [-3π/2, -π) and [-2π, -3π/2). Positive
                ' angles therefore keep the -1,-1 marker and reach the fallback at the end.
                Select Case ang
                    Case Is > 0 ' 反時計回り
                    Case Is >= -Math.PI / 2, Is < -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid / 2 * angcos)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei * angcos + hei / 2 * angsin)
                    Case Is >= -Math.PI ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid / 2 * angcos)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2 * angcos - hei / 2)
                    Case Is >= -Math.PI * 3 / 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid / 2 * angsin - wid / 2)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2 * angsin)
                    Case Is >= -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid / 2 * angsin - wid / 2)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2 * angcos - hei / 2)
                End Select
            ' At ang = 0 this gives X = sX + x1 and Y = sY + y2 − hei, putting the text's
            ' bottom-left on the box's bottom-left.
            Case ContentAlignment.BottomLeft
                y1 = y2
                Select Case ang
                    Case Is > 0 ' 反時計回り
                    Case Is >= -Math.PI / 2, Is < -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei * angcos)
                    Case Is >= -Math.PI ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid * angcos)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin)
                    Case Is >= -Math.PI * 3 / 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei * angsin)
                    Case Is >= -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei)
                End Select
            Case ContentAlignment.BottomRight
                x1 = x2
                y1 = y2
                Select Case ang
                    Case Is > 0 ' 反時計回り
                    Case Is >= -Math.PI / 2, Is < -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid * angcos)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei * angcos + hei * angsin)
                    Case Is >= -Math.PI ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei * angcos - hei)
                    Case Is >= -Math.PI * 3 / 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin)
                    Case Is >= -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei * angcos)
                End Select

            ' Centre alignment has no angle branches: the box centre is rotated and half the text
            ' size is subtracted along the unrotated axes, for every angle.
            Case ContentAlignment.MiddleCenter
                x1 = x1 + CSng((x2 - x1) / 2)
                y1 = y1 + CSng((y2 - y1) / 2)
                ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid / 2)
                ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2)
            Case ContentAlignment.MiddleLeft
                y1 = y1 + CSng((y2 - y1) / 2)
                Select Case ang
                    Case Is > 0 ' 反時計回り
                    Case Is >= -Math.PI / 2, Is < -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid / 2 * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2 * angcos)
                    Case Is >= -Math.PI ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid / 2 * angcos - wid / 2)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei / 2 * angcos)
                    Case Is >= -Math.PI * 3 / 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid / 2 * angsin - wid)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2 * angsin - hei / 2)
                    Case Is >= -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid / 2 * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2 * angsin - hei / 2)
                End Select
            Case ContentAlignment.MiddleRight
                x1 = x2
                y1 = y1 + CSng((y2 - y1) / 2)
                Select Case ang
                    Case Is > 0 ' 反時計回り
                    Case Is >= -Math.PI / 2, Is < -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid / 2 * angcos - wid / 2)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2 * angcos + hei / 2 * angsin)
                    Case Is >= -Math.PI ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid / 2 * angcos - wid / 2)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei / 2 * angsin - hei / 2)
                    Case Is >= -Math.PI * 3 / 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid / 2 * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei / 2 * angsin - hei / 2)
                    Case Is >= -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid / 2 * angsin - wid)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2 * angcos)
                End Select
            Case ContentAlignment.TopCenter
                x1 = x1 + CSng((x2 - x1) / 2)
                Select Case ang
                    Case Is > 0 ' 反時計回り
                    Case Is >= -Math.PI / 2, Is < -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid / 2 * angsin - wid / 2)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei / 2 * angsin)
                    Case Is >= -Math.PI ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid / 2 * angsin - wid / 2)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei / 2 * angcos - hei / 2)
                    Case Is >= -Math.PI * 3 / 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid / 2 * angcos)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei / 2 * angcos - hei / 2)
                    Case Is >= -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid / 2 * angcos)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei / 2 * angsin)
                End Select
            ' No anchor shift is needed; at ang = 0 the text starts exactly at the rotated x1,y1.
            Case ContentAlignment.TopLeft
                Select Case ang
                    Case Is > 0 ' 反時計回り
                    Case Is >= -Math.PI / 2, Is < -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin)
                    Case Is >= -Math.PI ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei * angcos)
                    Case Is >= -Math.PI * 3 / 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid * angcos)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei)
                    Case Is >= -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei * angsin)
                End Select
            ' At ang = 0 this gives X = sX + x2 − wid, so the text's right edge meets the box's
            ' right side.
            Case ContentAlignment.TopRight
                x1 = x2
                Select Case ang
                    Case Is > 0 ' 反時計回り
                    Case Is >= -Math.PI / 2, Is < -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei * angsin)
                    Case Is >= -Math.PI ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin + wid * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin - hei)
                    Case Is >= -Math.PI * 3 / 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei * angcos)
                    Case Is >= -Math.PI * 2 ' 時計回り
                        ps(0).X = CSng(sXmm + (x1) * angcos + (y1) * angsin - wid * angcos)
                        ps(0).Y = CSng(sYmm + (y1) * angcos - (x1) * angsin + hei * angcos)
                End Select
        End Select
        ' Fallback for positive angles and any branch that left ps(0) unset: the anchor offset by
        ' half the text size is rotated, then half the size is taken off again, centring the text
        ' on that rotated point. A computed point that happens to equal -1,-1 is also recalculated
        ' here.
        If ps(0).X = -1 AndAlso ps(0).Y = -1 Then
            ps(0).X = CSng(sXmm + ((x1) + wid / 2) * angcos + ((y1) + hei / 2) * angsin - wid / 2)
            ps(0).Y = CSng(sYmm + ((y1) + hei / 2) * angcos - ((x1) + wid / 2) * angsin - hei / 2)
        End If
    End Sub

    ''' <summary>
    ''' 文字列を仮変換する
    ''' </summary>
    ''' <param name="s"></param>
    Friend Sub ConvertText(ByVal s As String)
        ' Only text elements are converted; other kinds keep their text.
        If kind <> genumsXmlFigureDetailKind.eText Then Exit Sub
        ' s is a list such as "old,new;old,new"; the substring test rejects quickly, then the loop
        ' needs an exact match on the first field. For textOriginal "A" and s "B,x;A,y", text
        ' becomes "y". The first matching pair wins, a pair without a comma sets text to Nothing,
        ' and with no match text is left as it was.
        If s.IndexOf(Me.textOriginal) > -1 Then
            Dim texts = s.Split(";")
            For i = 0 To texts.Length - 1
                Dim xtext = texts(i).Split(",")
                ReDim Preserve xtext(1)
                If textOriginal = xtext(0) Then
                    Me.text = xtext(1)
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' 図形の種類
    ''' </summary>
    Friend Enum genumsXmlFigureDetailKind
        ''' <summary>input要素</summary>
        eInput

        ''' <summary>text要素</summary>
        eText

        ''' <summary>line要素</summary>
        eLine
    End Enum
End Class
