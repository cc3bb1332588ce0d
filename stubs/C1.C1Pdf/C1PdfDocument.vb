' Stand-in for ComponentOne's C1Pdf, written for this project. It hands on to PDFsharp 6 and has
' only the members the program calls (src/ClassFileSavePdf.vb). Units are points, origin at the
' top-left corner of the page, y pointing down. The document has one page.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Printing = System.Drawing.Printing
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace C1.C1Pdf

    Public Class C1PdfDocument

        Private _doc As PdfDocument
        Private _page As PdfPage
        Private _gfx As XGraphics
        Private _size As New SizeF(PtFromMm(210), PtFromMm(297))
        Private _rotate As Single

        ' Hatch line spacing in points, about 8 screen pixels (≈ 2 mm), and hatch line width.
        Private Const HatchStep As Double = 6.0
        Private Const HatchWidth As Double = 0.5

        Public Sub New()
            IpaFontResolver.Install()
            Clear()
        End Sub

        ''' <summary>Discards everything drawn and starts again with one empty page of the current size.</summary>
        Public Sub Clear()
            CloseGraphics()
            _doc = New PdfDocument()
            _page = _doc.AddPage()
            ApplySize()
            _rotate = 0
        End Sub

        ''' <summary>Sets PageSize to the paper, portrait. Unknown and Custom kinds keep the size.</summary>
        Public WriteOnly Property PaperKind As Printing.PaperKind
            Set(value As Printing.PaperKind)
                Dim mm As SizeF
                Select Case value
                    Case Printing.PaperKind.A3 : mm = New SizeF(297, 420)
                    Case Printing.PaperKind.A4 : mm = New SizeF(210, 297)
                    Case Printing.PaperKind.A5 : mm = New SizeF(148, 210)
                    Case Printing.PaperKind.B4 : mm = New SizeF(257, 364)
                    Case Printing.PaperKind.B5 : mm = New SizeF(182, 257)
                    Case Printing.PaperKind.Letter : PageSize = New SizeF(612, 792) : Return
                    Case Printing.PaperKind.Legal : PageSize = New SizeF(612, 1008) : Return
                    Case Printing.PaperKind.Tabloid : PageSize = New SizeF(792, 1224) : Return
                    Case Else : Return
                End Select
                PageSize = New SizeF(PtFromMm(mm.Width), PtFromMm(mm.Height))
            End Set
        End Property

        ''' <summary>Page size in points.</summary>
        Public Property PageSize As SizeF
            Get
                Return _size
            End Get
            Set(value As SizeF)
                _size = value
                ' A graphics object is bound to the page height it was made with; the next drawing
                ' call makes a new one for the new size.
                CloseGraphics()
                ApplySize()
            End Set
        End Property

        ''' <summary>Degrees counter-clockwise, about the bottom-left corner of each DrawString's text box.</summary>
        Public WriteOnly Property RotateAngle As Single
            Set(value As Single)
                _rotate = value
            End Set
        End Property

        Public Sub Save(fileName As String)
            CloseGraphics()
            _doc.Save(fileName)
        End Sub

        ' ---- text ----

        ''' <summary>Draws one line of text with the layout box's top-left corner at pt.</summary>
        Public Sub DrawString(text As String, font As Font, brush As Brush, pt As PointF)
            If String.IsNullOrEmpty(text) Then Return
            Dim g = Gfx()
            Dim xf = ToXFont(font)
            Dim xb = ToSolid(brush)
            If _rotate = 0 Then
                g.DrawString(text, xf, xb, pt.X, pt.Y, XStringFormats.TopLeft)
            Else
                Dim h = g.MeasureString(text, xf).Height
                Dim state = g.Save()
                g.RotateAtTransform(-_rotate, New XPoint(pt.X, pt.Y + h))
                g.DrawString(text, xf, xb, pt.X, pt.Y, XStringFormats.TopLeft)
                g.Restore(state)
            End If
        End Sub

        ''' <summary>Advance width and line height in points.</summary>
        Public Function MeasureString(text As String, font As Font) As SizeF
            Dim sz = Gfx().MeasureString(If(text, ""), ToXFont(font))
            Return New SizeF(CSng(sz.Width), CSng(sz.Height))
        End Function

        ' ---- lines ----

        Public Sub DrawLine(pen As Pen, x1 As Double, y1 As Double, x2 As Double, y2 As Double)
            Gfx().DrawLine(ToXPen(pen), x1, y1, x2, y2)
        End Sub

        Public Sub DrawLines(pen As Pen, points As PointF())
            If points Is Nothing OrElse points.Length < 2 Then Return
            Gfx().DrawLines(ToXPen(pen), ToXPoints(points))
        End Sub

        Public Sub DrawPolygon(pen As Pen, points As PointF())
            If points Is Nothing OrElse points.Length < 2 Then Return
            Gfx().DrawPolygon(ToXPen(pen), ToXPoints(points))
        End Sub

        ' ---- fills ----

        ''' <summary>Fills with a SolidBrush, or a HatchBrush drawn as background plus clipped hatch lines.</summary>
        Public Sub FillPolygon(brush As Brush, points As PointF(), fillMode As FillMode)
            If points Is Nothing OrElse points.Length < 3 Then Return
            Dim pts = ToXPoints(points)
            Dim mode = If(fillMode = FillMode.Winding, XFillMode.Winding, XFillMode.Alternate)
            Dim g = Gfx()
            Dim hatch = TryCast(brush, HatchBrush)
            If hatch Is Nothing Then
                g.DrawPolygon(ToSolid(brush), pts, mode)
                Return
            End If

            g.DrawPolygon(New XSolidBrush(ToXColor(hatch.BackgroundColor)), pts, mode)
            Dim path As New XGraphicsPath() With {.FillMode = mode}
            path.AddPolygon(pts)
            Dim state = g.Save()
            g.IntersectClip(path)
            DrawHatchLines(g, hatch.HatchStyle, New XPen(ToXColor(hatch.ForegroundColor), HatchWidth), points)
            g.Restore(state)
        End Sub

        Public Sub FillEllipse(brush As Brush, x As Single, y As Single, width As Single, height As Single)
            Gfx().DrawEllipse(ToSolid(brush), x, y, width, height)
        End Sub

        ' ---- helpers ----

        Private Shared Sub DrawHatchLines(g As XGraphics, style As HatchStyle, pen As XPen, points As PointF())
            Dim x0 = points.Min(Function(p) CDbl(p.X)), x1 = points.Max(Function(p) CDbl(p.X))
            Dim y0 = points.Min(Function(p) CDbl(p.Y)), y1 = points.Max(Function(p) CDbl(p.Y))
            Dim horz = False, vert = False, fwd = False, back = False
            Select Case style
                Case HatchStyle.Horizontal : horz = True
                Case HatchStyle.Vertical : vert = True
                Case HatchStyle.ForwardDiagonal : fwd = True
                Case HatchStyle.BackwardDiagonal : back = True
                Case HatchStyle.Cross : horz = True : vert = True
                Case Else : fwd = True : back = True ' DiagonalCross and anything else
            End Select
            ' Lines sit on a page-wide grid so that neighbouring fills join up.
            If horz Then
                For y = Math.Floor(y0 / HatchStep) * HatchStep To y1 Step HatchStep
                    g.DrawLine(pen, x0, y, x1, y)
                Next
            End If
            If vert Then
                For x = Math.Floor(x0 / HatchStep) * HatchStep To x1 Step HatchStep
                    g.DrawLine(pen, x, y0, x, y1)
                Next
            End If
            If fwd Then ' top-left to bottom-right: x - y = c
                For c = Math.Floor((x0 - y1) / HatchStep) * HatchStep To x1 - y0 Step HatchStep
                    g.DrawLine(pen, y0 + c, y0, y1 + c, y1)
                Next
            End If
            If back Then ' top-right to bottom-left: x + y = c
                For c = Math.Floor((x0 + y0) / HatchStep) * HatchStep To x1 + y1 Step HatchStep
                    g.DrawLine(pen, c - y0, y0, c - y1, y1)
                Next
            End If
        End Sub

        Private Function Gfx() As XGraphics
            If _gfx Is Nothing Then
                _gfx = XGraphics.FromPdfPage(_page, XGraphicsPdfPageOptions.Append)
            End If
            Return _gfx
        End Function

        Private Sub CloseGraphics()
            If _gfx IsNot Nothing Then
                _gfx.Dispose()
                _gfx = Nothing
            End If
        End Sub

        Private Sub ApplySize()
            _page.Width = XUnit.FromPoint(_size.Width)
            _page.Height = XUnit.FromPoint(_size.Height)
        End Sub

        Private Shared Function PtFromMm(mm As Single) As Single
            Return CSng(mm * 72 / 25.4)
        End Function

        Private Shared Function ToXFont(font As Font) As XFont
            Dim style = XFontStyleEx.Regular
            If font.Bold Then style = style Or XFontStyleEx.Bold
            If font.Italic Then style = style Or XFontStyleEx.Italic
            If font.Underline Then style = style Or XFontStyleEx.Underline
            If font.Strikeout Then style = style Or XFontStyleEx.Strikeout
            ' Mono may report a substitute face in Name; the requested name is kept in OriginalFontName.
            Dim family = font.Name
            If IpaFontResolver.IsMincho(font.OriginalFontName) Then family = font.OriginalFontName
            Return New XFont(family, font.SizeInPoints, style, New XPdfFontOptions(PdfFontEncoding.Unicode))
        End Function

        Private Shared Function ToXColor(c As Color) As XColor
            Return XColor.FromArgb(c.ToArgb())
        End Function

        Private Shared Function ToSolid(brush As Brush) As XBrush
            Dim sb = TryCast(brush, SolidBrush)
            If sb IsNot Nothing Then Return New XSolidBrush(ToXColor(sb.Color))
            Dim hb = TryCast(brush, HatchBrush)
            If hb IsNot Nothing Then Return New XSolidBrush(ToXColor(hb.ForegroundColor))
            Return XBrushes.Black
        End Function

        Private Shared Function ToXPen(pen As Pen) As XPen
            Dim xp As New XPen(ToXColor(pen.Color), pen.Width) With {.LineCap = XLineCap.Flat}
            Select Case pen.DashStyle
                Case DashStyle.Dash : xp.DashStyle = XDashStyle.Dash
                Case DashStyle.Dot : xp.DashStyle = XDashStyle.Dot
                Case DashStyle.DashDot : xp.DashStyle = XDashStyle.DashDot
                Case DashStyle.DashDotDot : xp.DashStyle = XDashStyle.DashDotDot
                Case Else : xp.DashStyle = XDashStyle.Solid
            End Select
            Return xp
        End Function

        Private Shared Function ToXPoints(points As PointF()) As XPoint()
            Return points.Select(Function(p) New XPoint(p.X, p.Y)).ToArray()
        End Function

    End Class

End Namespace
