' Stand-in for ComponentOne's C1Excel, written for this project. It hands on to NPOI (HSSF, BIFF8
' .xls) and has only the members the program calls (src/ClassFileSaveXls.vb). Styles are plain
' values; they are turned into NPOI cell styles when the book is saved, identical ones shared.
Imports System.Drawing
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace C1.C1Excel

    Public Enum XLAlignHorzEnum
        General
        Left
        Center
        Right
    End Enum

    Public Enum XLAlignVertEnum
        Top
        Center
        Bottom
    End Enum

    ''' <summary>
    ''' This stub has only None and Hair line styles, while C1Excel's enum offers more border
    ''' styles.
    ''' </summary>
    Public Enum XLLineStyleEnum
        None
        Hair
    End Enum

    Public Class C1XLBook
        Implements IDisposable

        Private _wb As HSSFWorkbook
        Private ReadOnly _sheets As New List(Of XLSheet)
        Private _defaultFont As Font
        Private ReadOnly _fonts As New Dictionary(Of String, IFont)
        Private ReadOnly _styles As New Dictionary(Of (Short, XLAlignHorzEnum, XLAlignVertEnum, String, Boolean,
            XLLineStyleEnum, XLLineStyleEnum, XLLineStyleEnum, XLLineStyleEnum), ICellStyle)

        ''' <summary>A new book with one sheet.</summary>
        Public Sub New()
            _wb = New HSSFWorkbook()
            _sheets.Add(New XLSheet(Me, _wb.CreateSheet("Sheet1")))
        End Sub

        ''' <summary>The workbook's default font (font 0 of the file).</summary>
        Public Property DefaultFont As Font
            Get
                Return _defaultFont
            End Get
            Set(value As Font)
                _defaultFont = value
                If value IsNot Nothing Then
                    CopyFont(value, Book.GetFontAt(0))
                    _fonts(FontKey(value)) = Book.GetFontAt(0) ' styles using this font share font 0
                End If
            End Set
        End Property

        Public ReadOnly Property Sheets(index As Integer) As XLSheet
            Get
                Return _sheets(index)
            End Get
        End Property

        ''' <summary>Writes the book as a BIFF8 .xls file.</summary>
        Public Sub Save(fileName As String)
            ' This stub always writes BIFF8 .xls, whatever extension fileName has, whereas
            ' C1Excel's Save chooses the file format from the extension.
            For Each sheet In _sheets
                sheet.ApplyStyles()
            Next
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                Book.Write(fs)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _wb IsNot Nothing Then
                _wb.Close()
                _wb = Nothing
            End If
        End Sub

        Friend ReadOnly Property Book As HSSFWorkbook
            Get
                If _wb Is Nothing Then Throw New ObjectDisposedException(NameOf(C1XLBook))
                Return _wb
            End Get
        End Property

        Friend Function SheetIndex(sheet As XLSheet) As Integer
            Return _sheets.IndexOf(sheet)
        End Function

        ''' <summary>One NPOI cell style per distinct style value, so the file stays under the style limit.</summary>
        Friend Function CellStyleFor(style As XLStyle) As ICellStyle
            Dim fontIndex = If(style.Font Is Nothing, CShort(0), FontFor(style.Font).Index)
            Dim key = (fontIndex, style.AlignHorz, style.AlignVert, If(style.Format, ""), style.WordWrap,
                       style.BorderTop, style.BorderBottom, style.BorderLeft, style.BorderRight)
            Dim cs As ICellStyle = Nothing
            If _styles.TryGetValue(key, cs) Then Return cs

            cs = Book.CreateCellStyle()
            cs.SetFont(Book.GetFontAt(fontIndex))
            cs.Alignment = CType([Enum].Parse(GetType(HorizontalAlignment), style.AlignHorz.ToString()), HorizontalAlignment)
            cs.VerticalAlignment = CType([Enum].Parse(GetType(VerticalAlignment), style.AlignVert.ToString()), VerticalAlignment)
            cs.WrapText = style.WordWrap
            Select Case key.Item4
                Case "" : cs.DataFormat = 0
                Case "@" : cs.DataFormat = 49
                Case Else : cs.DataFormat = Book.CreateDataFormat().GetFormat(key.Item4)
            End Select
            cs.BorderTop = ToBorder(style.BorderTop)
            cs.BorderBottom = ToBorder(style.BorderBottom)
            cs.BorderLeft = ToBorder(style.BorderLeft)
            cs.BorderRight = ToBorder(style.BorderRight)
            _styles.Add(key, cs)
            Return cs
        End Function

        Private Function FontFor(font As Font) As IFont
            Dim key = FontKey(font)
            Dim f As IFont = Nothing
            If Not _fonts.TryGetValue(key, f) Then
                f = Book.CreateFont()
                CopyFont(font, f)
                _fonts.Add(key, f)
            End If
            Return f
        End Function

        Private Shared Function FontKey(font As Font) As String
            Return String.Join("|", FontName(font), font.SizeInPoints, font.Bold, font.Italic, font.Underline, font.Strikeout)
        End Function

        ' Mono may report a substitute face in Name; OriginalFontName keeps the name the program asked for.
        Private Shared Function FontName(font As Font) As String
            Return If(String.IsNullOrEmpty(font.OriginalFontName), font.Name, font.OriginalFontName)
        End Function

        Private Shared Sub CopyFont(font As Font, target As IFont)
            target.FontName = FontName(font)
            target.FontHeight = Math.Round(font.SizeInPoints * 20)
            target.IsBold = font.Bold
            target.IsItalic = font.Italic
            target.Underline = If(font.Underline, FontUnderlineType.Single, FontUnderlineType.None)
            target.IsStrikeout = font.Strikeout
        End Sub

        Private Shared Function ToBorder(value As XLLineStyleEnum) As BorderStyle
            Return If(value = XLLineStyleEnum.Hair, BorderStyle.Hair, BorderStyle.None)
        End Function

    End Class

    Public Class XLSheet

        Private ReadOnly _book As C1XLBook
        Private ReadOnly _sheet As ISheet
        Private ReadOnly _cells As New Dictionary(Of Long, XLCell)
        Private ReadOnly _columns As New Dictionary(Of Integer, XLColumn)

        Friend Sub New(book As C1XLBook, sheet As ISheet)
            _book = book
            _sheet = sheet
        End Sub

        Public Property Name As String
            Get
                Return _sheet.SheetName
            End Get
            Set(value As String)
                _book.Book.SetSheetName(_book.SheetIndex(Me), value)
            End Set
        End Property

        ''' <summary>The cell at 0-based (row, col), created on first use.</summary>
        Default Public ReadOnly Property Item(row As Integer, col As Integer) As XLCell
            Get
                Dim key = CLng(row) << 16 Or col
                Dim cell As XLCell = Nothing
                If Not _cells.TryGetValue(key, cell) Then
                    Dim r = If(_sheet.GetRow(row), _sheet.CreateRow(row))
                    cell = New XLCell(If(r.GetCell(col), r.CreateCell(col)))
                    _cells.Add(key, cell)
                End If
                Return cell
            End Get
        End Property

        ''' <summary>The column at 0-based index, created on first use.</summary>
        Public ReadOnly Property Columns(index As Integer) As XLColumn
            Get
                Dim col As XLColumn = Nothing
                If Not _columns.TryGetValue(index, col) Then
                    col = New XLColumn()
                    _columns.Add(index, col)
                End If
                Return col
            End Get
        End Property

        ''' <summary>Resolves the style values into shared NPOI styles; a cell without its own style takes its column's.</summary>
        Friend Sub ApplyStyles()
            For Each pair In _columns
                If pair.Value.Style IsNot Nothing Then
                    _sheet.SetDefaultColumnStyle(pair.Key, _book.CellStyleFor(pair.Value.Style))
                End If
            Next
            For Each cell In _cells.Values
                Dim style = cell.Style
                Dim col As XLColumn = Nothing
                If style Is Nothing AndAlso _columns.TryGetValue(cell.Cell.ColumnIndex, col) Then style = col.Style
                If style IsNot Nothing Then cell.Cell.CellStyle = _book.CellStyleFor(style)
            Next
        End Sub

    End Class

    Public Class XLCell

        Private _value As Object

        Friend Sub New(cell As ICell)
            Me.Cell = cell
        End Sub

        Friend ReadOnly Property Cell As ICell

        ''' <summary>Nothing until set.</summary>
        Public Property Style As XLStyle

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                _value = value
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    Cell.SetBlank()
                ElseIf TypeOf value Is String Then
                    Cell.SetCellValue(CStr(value))
                ElseIf TypeOf value Is Boolean Then
                    Cell.SetCellValue(CBool(value))
                ElseIf TypeOf value Is DateTime Then
                    Cell.SetCellValue(CDate(value))
                ElseIf TypeOf value Is IConvertible AndAlso IsNumeric(value) Then
                    Cell.SetCellValue(Convert.ToDouble(value))
                Else
                    Cell.SetCellValue(value.ToString())
                End If
            End Set
        End Property

    End Class

    Public Class XLColumn
        ''' <summary>Nothing until set.</summary>
        Public Property Style As XLStyle
    End Class

    ''' <summary>A style value. Changing it after assigning it to a cell still counts, since it is read at Save.</summary>
    Public Class XLStyle

        Public Sub New(book As C1XLBook)
        End Sub

        Public Property Font As Font
        Public Property AlignHorz As XLAlignHorzEnum = XLAlignHorzEnum.General
        Public Property AlignVert As XLAlignVertEnum = XLAlignVertEnum.Bottom
        Public Property Format As String = ""
        Public Property WordWrap As Boolean
        Public Property BorderTop As XLLineStyleEnum
        Public Property BorderBottom As XLLineStyleEnum
        Public Property BorderLeft As XLLineStyleEnum
        Public Property BorderRight As XLLineStyleEnum

        Public Function Clone() As XLStyle
            Return DirectCast(MemberwiseClone(), XLStyle)
        End Function

    End Class

End Namespace
