' Stand-in for ComponentOne's C1FlexGrid, written for this project. It provides only the members
' the program calls. This file holds the grid's data, layout, scrolling and painting; editing,
' keyboard and mouse handling are in C1FlexGrid.Editing.vb.

Imports System.ComponentModel
Imports System.Linq
Imports C1.Win.C1FlexGrid.Util.BaseControls

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' A grid of cells with leading fixed (header) rows and columns, drawn and edited on plain
    ''' Windows Forms. Rows and columns are addressed by index; columns also by Name.
    ''' </summary>
    <DesignerCategory("Code")>
    Partial Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _styles As CellStyleCollection
        Private ReadOnly _merged As CellRangeCollection
        ' The scroll bars are private subclasses so that code walking a form's controls by exact
        ' type name (to rescale them) leaves them to the grid's own layout.
        Private NotInheritable Class GridVScrollBar
            Inherits VScrollBar
        End Class
        Private NotInheritable Class GridHScrollBar
            Inherits HScrollBar
        End Class
        Private ReadOnly _vbar As New GridVScrollBar()
        Private ReadOnly _hbar As New GridHScrollBar()
        Private _row As Integer = -1, _col As Integer = -1
        Private _topRow, _leftCol As Integer
        Private _updating, _initializing, _syncingBars As Boolean
        Private _extendLastCol As Boolean
        Private _scrollBars As ScrollBars = ScrollBars.Both
        Private _borderStyle As BorderStyleEnum = BorderStyleEnum.Fixed3D
        Private _selectionMode As SelectionModeEnum = SelectionModeEnum.Cell
        Private _focusRect As FocusRectEnum = FocusRectEnum.Light
        Private _allowMerging As AllowMergingEnum = AllowMergingEnum.None

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            TabStop = True
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            _styles = New CellStyleCollection(Me)
            _merged = New CellRangeCollection(Me)
            _vbar.Visible = False : _hbar.Visible = False
            _vbar.TabStop = False : _hbar.TabStop = False
            AddHandler _vbar.ValueChanged, AddressOf ScrollBarMoved
            AddHandler _hbar.ValueChanged, AddressOf ScrollBarMoved
            Controls.Add(_vbar) : Controls.Add(_hbar)
            BackColor = SystemColors.Window
            _rows.Count = 50
            _cols.Count = 10
            HomeCursor()
        End Sub

#Region "Initialisation and designer properties"

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            HomeCursor()
            LayoutChanged()
        End Sub

        ''' <summary>Puts the cursor on the first scrollable cell, or -1 without one. No events.</summary>
        Private Sub HomeCursor()
            _row = If(_rows.Count > _rows.Fixed, _rows.Fixed, -1)
            _col = If(_cols.Count > _cols.Fixed, _cols.Fixed, -1)
            _topRow = _rows.Fixed : _leftCol = _cols.Fixed
        End Sub

        ''' <summary>
        ''' Column layout in the serialised form "count,fixed,…,defaultWidth,Columns:". Only the
        ''' column count, fixed count and default width are read.
        ''' </summary>
        Public Property ColumnInfo As String
            Get
                Return String.Format("{0},{1},0,0,0,{2},Columns:", _cols.Count, _cols.Fixed, _cols.DefaultSize)
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then Return
                Dim f = value.Split(","c)
                Dim n As Integer
                If f.Length > 0 AndAlso Integer.TryParse(f(0), n) Then _cols.Count = n
                If f.Length > 1 AndAlso Integer.TryParse(f(1), n) Then _cols.Fixed = n
                If f.Length > 5 AndAlso Integer.TryParse(f(5), n) AndAlso n > 0 Then _cols.DefaultSize = n
                LayoutChanged()
            End Set
        End Property

        ''' <summary>A serialised style sheet. Accepted (Nothing and "" included) and ignored.</summary>
        Public Property StyleInfo As String

        Public Property AllowEditing As Boolean = True
        Public Property AllowSorting As AllowSortingEnum
        Public Property AllowResizing As AllowResizingEnum
        Public Property KeyActionEnter As KeyActionEnum
        Public Property DropMode As DropModeEnum

        ''' <summary>Custom draws the cells listed in MergedRanges as one.</summary>
        Public Property AllowMerging As AllowMergingEnum
            Get
                Return _allowMerging
            End Get
            Set(value As AllowMergingEnum)
                _allowMerging = value : Redraw()
            End Set
        End Property

        ''' <summary>The last visible column stretches to the right edge.</summary>
        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(value As Boolean)
                _extendLastCol = value : LayoutChanged()
            End Set
        End Property

        Public Property FocusRect As FocusRectEnum
            Get
                Return _focusRect
            End Get
            Set(value As FocusRectEnum)
                _focusRect = value : Redraw()
            End Set
        End Property

        ''' <summary>Row highlights the whole cursor row; Col still follows the mouse and keys.</summary>
        Public Property SelectionMode As SelectionModeEnum
            Get
                Return _selectionMode
            End Get
            Set(value As SelectionModeEnum)
                _selectionMode = value : Redraw()
            End Set
        End Property

        ''' <summary>Which scroll bars may appear (each only when needed).</summary>
        Public Property ScrollBars As ScrollBars
            Get
                Return _scrollBars
            End Get
            Set(value As ScrollBars)
                _scrollBars = value : LayoutChanged()
            End Set
        End Property

        Public Property BorderStyle As BorderStyleEnum
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyleEnum)
                _borderStyle = value : LayoutChanged()
            End Set
        End Property

#End Region

#Region "Data"

        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        Public ReadOnly Property MergedRanges As CellRangeCollection
            Get
                Return _merged
            End Get
        End Property

        Private Sub CheckCell(row As Integer, col As Integer)
            If row < 0 OrElse row >= _rows.Count Then Throw New ArgumentOutOfRangeException("row", row, "Row index out of range.")
            If col < 0 OrElse col >= _cols.Count Then Throw New ArgumentOutOfRangeException("col", col, "Column index out of range.")
        End Sub

        Friend Function CellAt(row As Integer, col As Integer, create As Boolean) As CellData
            CheckCell(row, col)
            Return _rows.List(row).Cell(col, create)
        End Function

        ''' <summary>The raw cell value. An index outside the grid throws.</summary>
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                Dim d = CellAt(row, col, False)
                Return If(d Is Nothing, Nothing, d.Value)
            End Get
            Set(value As Object)
                CellAt(row, col, True).Value = value
                Redraw()
            End Set
        End Property

        ''' <summary>The raw cell value, the column found by Name. An unknown name throws.</summary>
        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return Item(row, ColumnIndex(colName))
            End Get
            Set(value As Object)
                Item(row, ColumnIndex(colName)) = value
            End Set
        End Property

        Private Function ColumnIndex(name As String) As Integer
            Dim c = _cols(name)
            If c Is Nothing Then Throw New ArgumentException("No column named '" & name & "'.", NameOf(name))
            Return c.Index
        End Function

        Public Function GetCellRange(row As Integer, col As Integer) As CellRange
            Return GetCellRange(row, col, row, col)
        End Function

        Public Function GetCellRange(row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer) As CellRange
            CheckCell(row1, col1) : CheckCell(row2, col2)
            Return New CellRange(Me, row1, col1, row2, col2)
        End Function

        ''' <summary>Appends a row; the text is split into cells at each Tab, from column 0.</summary>
        Public Function AddItem(item As String) As Row
            Return AddItem(item, _rows.Count)
        End Function

        ''' <summary>Inserts a row at index (rows below move down) and fills it as above.</summary>
        Public Function AddItem(item As String, index As Integer) As Row
            If index < 0 OrElse index > _rows.Count Then Throw New ArgumentOutOfRangeException(NameOf(index))
            Dim r As New Row(Me)
            _rows.List.Insert(index, r)
            Renumber()
            Dim parts = If(item, "").Split(ControlChars.Tab)
            For c = 0 To Math.Min(parts.Length, _cols.Count) - 1
                If parts(c).Length > 0 Then r.Cell(c, True).Value = parts(c)
            Next
            ShiftRows(index, 1)
            LayoutChanged()
            Return r
        End Function

        ''' <summary>Deletes a row. The cursor stays on its row, clamped to the rows left.</summary>
        Public Sub RemoveItem(index As Integer)
            If index < 0 OrElse index >= _rows.Count Then Throw New ArgumentOutOfRangeException(NameOf(index))
            If _editor IsNot Nothing AndAlso _editRow = index Then CancelEdit()
            _rows.List.RemoveAt(index)
            Renumber()
            ShiftRows(index, -1)
            ClampCursor()
            LayoutChanged()
        End Sub

        ''' <summary>Keeps the cursor and merged ranges on their rows after an insert or delete.</summary>
        Private Sub ShiftRows(index As Integer, delta As Integer)
            If _row > index OrElse (delta > 0 AndAlso _row = index) Then _row += delta
            If _editor IsNot Nothing AndAlso _editRow >= index Then _editRow += delta
            Dim moved As New List(Of CellRange)
            For i = 0 To _merged.Count - 1
                Dim cr = _merged.Item(i)
                If delta < 0 AndAlso cr.r1 <= index AndAlso cr.r2 >= index Then Continue For
                If cr.r1 >= index Then cr = New CellRange(Me, cr.r1 + delta, cr.c1, cr.r2 + delta, cr.c2)
                moved.Add(cr)
            Next
            _merged.Clear()
            For Each cr In moved
                _merged.Add(cr)
            Next
        End Sub

        Private Sub Renumber()
            For i = 0 To _rows.List.Count - 1
                _rows.List(i).IndexValue = i
            Next
            For i = 0 To _cols.List.Count - 1
                _cols.List(i).IndexValue = i
            Next
        End Sub

        ''' <summary>Sets Rows.Count or Cols.Count: new ones are empty, removed ones take their cells along.</summary>
        Friend Sub SetCount(isRows As Boolean, n As Integer)
            If n < 0 Then Throw New ArgumentOutOfRangeException(NameOf(n))
            If isRows Then
                If _editor IsNot Nothing AndAlso _editRow >= n Then CancelEdit()
                Dim list = _rows.List
                If list.Count > n Then list.RemoveRange(n, list.Count - n)
                While list.Count < n
                    list.Add(New Row(Me) With {.IndexValue = list.Count})
                End While
            Else
                If _editor IsNot Nothing AndAlso _editCol >= n Then CancelEdit()
                Dim list = _cols.List
                If list.Count > n Then
                    list.RemoveRange(n, list.Count - n)
                    For Each r In _rows.List
                        For Each k In r.Cells.Keys.Where(Function(c) c >= n).ToList()
                            r.Cells.Remove(k)
                        Next
                    Next
                End If
                While list.Count < n
                    list.Add(New Column(Me) With {.IndexValue = list.Count})
                End While
            End If
            _merged.Trim(_rows.Count, _cols.Count)
            ClampCursor()
            LayoutChanged()
        End Sub

        ''' <summary>Moves the cursor back inside the grid after rows or columns went away.</summary>
        Private Sub ClampCursor()
            Dim r = Math.Min(_row, _rows.Count - 1), c = Math.Min(_col, _cols.Count - 1)
            If r <> _row OrElse c <> _col Then MoveCursor(r, c, True)
        End Sub

        ''' <summary>Suspends repainting until EndUpdate.</summary>
        Public Sub BeginUpdate()
            _updating = True
        End Sub

        Public Sub EndUpdate()
            _updating = False
            LayoutChanged()
        End Sub

        ''' <summary>Fits each shown column to its widest text, header included.</summary>
        Public Sub AutoSizeCols()
            Using g = CreateGraphics()
                For c = 0 To _cols.Count - 1
                    Dim col = _cols.List(c)
                    If Not col.Visible OrElse col.Width = 0 Then Continue For
                    Dim w = 16
                    For r = 0 To _rows.Count - 1
                        Dim st = EffectiveStyle(r, c)
                        Dim text = CellText(r, c, st)
                        If text.Length = 0 Then Continue For
                        w = Math.Max(w, CInt(Math.Ceiling(g.MeasureString(text, st.Font).Width)) + 6)
                    Next
                    col.Width = w
                Next
            End Using
        End Sub

#End Region

#Region "Styles"

        ''' <summary>Alignment from the row and column settings (fixed cells prefer the Fixed ones).</summary>
        Private Function AlignFor(row As Integer, col As Integer) As TextAlignEnum
            Dim r = _rows.List(row), c = _cols.List(col)
            If IsFixed(row, col) Then
                If r.HasAlignFixed Then Return r.TextAlignFixed
                If c.HasAlignFixed Then Return c.TextAlignFixed
            End If
            If r.HasAlign Then Return r.TextAlign
            If c.HasAlign Then Return c.TextAlign
            Return TextAlignEnum.GeneralCenter
        End Function

        ''' <summary>
        ''' The look a cell is drawn with: Normal, then Fixed (header cells) or Alternate (odd
        ''' rows), then row and column alignment, then the cell's own style. Attributes are
        ''' copied unchanged, so colours compare equal to the ones that were set.
        ''' </summary>
        Friend Function EffectiveStyle(row As Integer, col As Integer) As CellStyle
            Dim s As New CellStyle("", Nothing)
            _styles.Normal.MergeInto(s)
            If IsFixed(row, col) Then
                _styles.Fixed.MergeInto(s)
            ElseIf (row - _rows.Fixed) Mod 2 = 1 Then
                _styles.Alternate.MergeInto(s)
            End If
            s.TextAlign = AlignFor(row, col)
            Dim own = CellAt(row, col, False)
            If own IsNot Nothing AndAlso own.Style IsNot Nothing Then own.Style.MergeInto(s)
            If s.Font Is Nothing Then s.Font = Font
            Return s
        End Function

        Private Function IsFixed(row As Integer, col As Integer) As Boolean
            Return row < _rows.Fixed OrElse col < _cols.Fixed
        End Function

        ''' <summary>The text a cell shows: its value, formatted by the style's Format if any.</summary>
        Private Function CellText(row As Integer, col As Integer, Optional st As CellStyle = Nothing) As String
            Dim v = Item(row, col)
            If v Is Nothing Then Return ""
            If st IsNot Nothing AndAlso Not String.IsNullOrEmpty(st.Format) AndAlso TypeOf v Is IFormattable Then
                Return DirectCast(v, IFormattable).ToString(st.Format, Nothing)
            End If
            Return v.ToString()
        End Function

#End Region

#Region "Layout and scrolling"

        ''' <summary>Repaints unless updates are suspended.</summary>
        Friend Sub Redraw()
            If Not _updating AndAlso Not _initializing Then Invalidate()
        End Sub

        ''' <summary>Sizes changed: recompute the scroll bars and repaint.</summary>
        Friend Sub LayoutChanged()
            If _updating OrElse _initializing Then Return
            UpdateScrollBars()
            PlaceEditor()
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            LayoutChanged()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            LayoutChanged()
        End Sub

        Private ReadOnly Property BorderWidth As Integer
            Get
                Return If(_borderStyle = BorderStyleEnum.None, 0, 2)
            End Get
        End Property

        ''' <summary>The area the cells are drawn in: inside the border and the scroll bars.</summary>
        Private Function CellArea() As Rectangle
            Dim a = ClientRectangle
            a.Inflate(-BorderWidth, -BorderWidth)
            If _vbar.Visible Then a.Width -= _vbar.Width
            If _hbar.Visible Then a.Height -= _hbar.Height
            Return a
        End Function

        Private Function SizeOf(isRow As Boolean, i As Integer) As Integer
            Return If(isRow, _rows.List(i).HeightDisplay, _cols.List(i).WidthDisplay)
        End Function

        Private Function SumSizes(isRow As Boolean, first As Integer, last As Integer) As Integer
            Dim s = 0
            For i = first To last
                s += SizeOf(isRow, i)
            Next
            Return s
        End Function

        ''' <summary>The largest first scrollable index that still shows the last one at the end.</summary>
        Private Function MaxFirst(isRow As Boolean, room As Integer) As Integer
            Dim count = If(isRow, _rows.Count, _cols.Count), fixedN = If(isRow, _rows.Fixed, _cols.Fixed)
            Dim i = count - 1, used = 0
            While i >= fixedN AndAlso used + SizeOf(isRow, i) <= room
                used += SizeOf(isRow, i) : i -= 1
            End While
            Return Math.Max(fixedN, Math.Min(i + 1, count - 1))
        End Function

        ''' <summary>Shows the scroll bars that are needed and keeps TopRow and LeftCol in range.</summary>
        Private Sub UpdateScrollBars()
            Dim area = ClientRectangle
            area.Inflate(-BorderWidth, -BorderWidth)
            Dim fixedH = SumSizes(True, 0, Math.Min(_rows.Fixed, _rows.Count) - 1), allH = SumSizes(True, 0, _rows.Count - 1)
            Dim fixedW = SumSizes(False, 0, Math.Min(_cols.Fixed, _cols.Count) - 1), allW = SumSizes(False, 0, _cols.Count - 1)
            Dim canV = _scrollBars = ScrollBars.Vertical OrElse _scrollBars = ScrollBars.Both
            Dim canH = _scrollBars = ScrollBars.Horizontal OrElse _scrollBars = ScrollBars.Both
            Dim needV = False, needH = False
            For pass = 1 To 2
                needV = canV AndAlso allH > area.Height - If(needH, _hbar.Height, 0)
                needH = canH AndAlso allW > area.Width - If(needV, _vbar.Width, 0)
            Next
            Dim roomH = area.Height - If(needH, _hbar.Height, 0) - fixedH
            Dim roomW = area.Width - If(needV, _vbar.Width, 0) - fixedW
            _syncingBars = True
            Try
                _topRow = If(needV, Math.Max(_rows.Fixed, Math.Min(_topRow, MaxFirst(True, roomH))), _rows.Fixed)
                _leftCol = If(needH, Math.Max(_cols.Fixed, Math.Min(_leftCol, MaxFirst(False, roomW))), _cols.Fixed)
                SetBar(_vbar, needV, _rows.Fixed, _rows.Count, MaxFirst(True, roomH), _topRow,
                       New Rectangle(area.Right - _vbar.Width, area.Top, _vbar.Width, area.Height - If(needH, _hbar.Height, 0)))
                SetBar(_hbar, needH, _cols.Fixed, _cols.Count, MaxFirst(False, roomW), _leftCol,
                       New Rectangle(area.Left, area.Bottom - _hbar.Height, area.Width - If(needV, _vbar.Width, 0), _hbar.Height))
            Finally
                _syncingBars = False
            End Try
        End Sub

        Private Shared Sub SetBar(bar As ScrollBar, show As Boolean, first As Integer, count As Integer, maxFirst As Integer, value As Integer, bounds As Rectangle)
            bar.Visible = show
            If Not show Then Return
            bar.Bounds = bounds
            bar.Minimum = first
            bar.Value = first
            bar.Maximum = Math.Max(first, count - 1)
            bar.SmallChange = 1
            bar.LargeChange = Math.Max(1, count - maxFirst)
            bar.Value = value
        End Sub

        Private Sub ScrollBarMoved(sender As Object, e As EventArgs)
            If _syncingBars Then Return
            If _editor IsNot Nothing AndAlso Not FinishEdit() Then
                CancelEdit()
            End If
            If sender Is _vbar Then _topRow = _vbar.Value Else _leftCol = _hbar.Value
            Invalidate()
        End Sub

        ''' <summary>The first scrollable row shown.</summary>
        Public Property TopRow As Integer
            Get
                Return _topRow
            End Get
            Set(value As Integer)
                _topRow = value : LayoutChanged()
            End Set
        End Property

        ''' <summary>The first scrollable column shown.</summary>
        Public Property LeftCol As Integer
            Get
                Return _leftCol
            End Get
            Set(value As Integer)
                _leftCol = value : LayoutChanged()
            End Set
        End Property

        ''' <summary>
        ''' Where each row (or column) starts on screen, or Integer.MinValue when it is scrolled
        ''' out of view above (left) or hidden. Fixed ones come first and never scroll.
        ''' </summary>
        Private Function Starts(isRow As Boolean, area As Rectangle) As Integer()
            Dim count = If(isRow, _rows.Count, _cols.Count), fixedN = If(isRow, _rows.Fixed, _cols.Fixed)
            Dim first = If(isRow, _topRow, _leftCol)
            Dim pos = If(isRow, area.Top, area.Left)
            Dim result(count - 1) As Integer
            For i = 0 To count - 1
                Dim size = SizeOf(isRow, i)
                If size = 0 OrElse (i >= fixedN AndAlso i < first) Then
                    result(i) = Integer.MinValue
                Else
                    result(i) = pos : pos += size
                End If
            Next
            Return result
        End Function

        ''' <summary>Column widths as drawn: with ExtendLastCol the last shown column reaches the right edge.</summary>
        Private Function DrawnWidths(xs As Integer(), area As Rectangle) As Integer()
            Dim w(_cols.Count - 1) As Integer
            Dim last = -1
            For c = 0 To _cols.Count - 1
                w(c) = _cols.List(c).WidthDisplay
                If w(c) > 0 Then last = c
            Next
            If _extendLastCol AndAlso last >= 0 AndAlso xs(last) <> Integer.MinValue AndAlso xs(last) + w(last) < area.Right Then
                w(last) = area.Right - xs(last)
            End If
            Return w
        End Function

        ''' <summary>The screen rectangle of a cell, or Rectangle.Empty when it is not shown.</summary>
        Private Function CellBounds(row As Integer, col As Integer) As Rectangle
            Dim area = CellArea()
            Dim ys = Starts(True, area), xs = Starts(False, area), ws = DrawnWidths(xs, area)
            If ys(row) = Integer.MinValue OrElse xs(col) = Integer.MinValue Then Return Rectangle.Empty
            Return New Rectangle(xs(col), ys(row), ws(col), _rows.List(row).HeightDisplay)
        End Function

        ''' <summary>The cell under a point; both -1 when none.</summary>
        Private Function HitTest(p As Point) As (Row As Integer, Col As Integer)
            Dim area = CellArea()
            If Not area.Contains(p) Then Return (-1, -1)
            Dim ys = Starts(True, area), xs = Starts(False, area), ws = DrawnWidths(xs, area)
            Dim hitRow = -1, hitCol = -1
            For r = 0 To _rows.Count - 1
                If ys(r) <> Integer.MinValue AndAlso p.Y >= ys(r) AndAlso p.Y < ys(r) + _rows.List(r).HeightDisplay Then hitRow = r : Exit For
            Next
            For c = 0 To _cols.Count - 1
                If xs(c) <> Integer.MinValue AndAlso p.X >= xs(c) AndAlso p.X < xs(c) + ws(c) Then hitCol = c : Exit For
            Next
            If hitRow < 0 OrElse hitCol < 0 Then Return (-1, -1)
            Return (hitRow, hitCol)
        End Function

        ''' <summary>Scrolls so that a scrollable cell is wholly in view.</summary>
        Private Sub EnsureVisible(row As Integer, col As Integer)
            If _initializing Then Return
            Dim area = CellArea()
            If row >= _rows.Fixed AndAlso row < _rows.Count Then
                Dim room = area.Height - SumSizes(True, 0, _rows.Fixed - 1)
                If row < _topRow Then _topRow = row
                While _topRow < row AndAlso SumSizes(True, _topRow, row) > room
                    _topRow += 1
                End While
            End If
            If col >= _cols.Fixed AndAlso col < _cols.Count Then
                Dim room = area.Width - SumSizes(False, 0, _cols.Fixed - 1)
                If col < _leftCol Then _leftCol = col
                While _leftCol < col AndAlso SumSizes(False, _leftCol, col) > room
                    _leftCol += 1
                End While
            End If
            LayoutChanged()
        End Sub

#End Region

#Region "Painting"

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            Dim area = CellArea()
            Using b As New SolidBrush(SystemColors.AppWorkspace)
                g.FillRectangle(b, area)
            End Using
            If _vbar.Visible AndAlso _hbar.Visible Then
                Using b As New SolidBrush(SystemColors.Control)
                    g.FillRectangle(b, _vbar.Left, _hbar.Top, _vbar.Width, _hbar.Height)
                End Using
            End If
            ' Every BorderStyle other than None is drawn as the same sunken 3D border, two pixels
            ' wide, in this stub, unlike C1FlexGrid, which draws its border styles differently
            ' from one another.
            If _borderStyle <> BorderStyleEnum.None Then ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.Sunken)
            If _rows.Count = 0 OrElse _cols.Count = 0 Then Return

            Dim state = g.Save()
            g.SetClip(area)
            Dim ys = Starts(True, area), xs = Starts(False, area), ws = DrawnWidths(xs, area)
            ' Only Custom mode merges here, and only the ranges listed in MergedRanges; every
            ' other AllowMerging value draws each cell on its own in this stub, unlike C1FlexGrid,
            ' which in modes such as Free merges neighbouring cells that hold equal contents.
            Dim merging = _allowMerging = AllowMergingEnum.Custom AndAlso _merged.Count > 0
            Dim drawnRanges As New HashSet(Of Integer)
            For r = 0 To _rows.Count - 1
                If ys(r) = Integer.MinValue Then Continue For
                If ys(r) >= area.Bottom Then Exit For
                For c = 0 To _cols.Count - 1
                    If xs(c) = Integer.MinValue Then Continue For
                    If xs(c) >= area.Right Then Exit For
                    Dim bounds As New Rectangle(xs(c), ys(r), ws(c), _rows.List(r).HeightDisplay)
                    Dim range As CellRange = Nothing
                    If merging AndAlso _merged.Find(r, c, range) Then
                        If Not drawnRanges.Add(RangeKey(range)) Then Continue For
                        PaintCell(g, range.r1, range.c1, MergedBounds(range, ys, xs, ws), range)
                    Else
                        PaintCell(g, r, c, bounds)
                    End If
                Next
            Next
            g.Restore(state)
        End Sub

        Private Function RangeKey(cr As CellRange) As Integer
            Return ((cr.r1 * 397 + cr.c1) * 397 + cr.r2) * 397 + cr.c2
        End Function

        ''' <summary>The union of the shown cells of a merged range.</summary>
        Private Function MergedBounds(cr As CellRange, ys As Integer(), xs As Integer(), ws As Integer()) As Rectangle
            Dim u = Rectangle.Empty
            For r = cr.r1 To cr.r2
                For c = cr.c1 To cr.c2
                    If ys(r) = Integer.MinValue OrElse xs(c) = Integer.MinValue Then Continue For
                    Dim b As New Rectangle(xs(c), ys(r), ws(c), _rows.List(r).HeightDisplay)
                    u = If(u.IsEmpty, b, Rectangle.Union(u, b))
                Next
            Next
            Return u
        End Function

        ''' <summary>Whether a cell is drawn highlighted: the cursor cell, or its whole row in Row mode.</summary>
        Private Function IsSelected(row As Integer, col As Integer, range As CellRange?) As Boolean
            If IsFixed(row, col) OrElse _row < 0 Then Return False
            Dim r1 = row, r2 = row, c1 = col, c2 = col
            If range.HasValue Then r1 = range.Value.r1 : r2 = range.Value.r2 : c1 = range.Value.c1 : c2 = range.Value.c2
            If _row < r1 OrElse _row > r2 Then Return False
            Return _selectionMode = SelectionModeEnum.Row OrElse (_col >= c1 AndAlso _col <= c2)
        End Function

        ''' <summary>Draws one cell (or one merged range, given by its top-left cell) in its style.</summary>
        Friend Sub PaintCell(g As Graphics, row As Integer, col As Integer, bounds As Rectangle, Optional range As CellRange? = Nothing)
            Dim st = EffectiveStyle(row, col)
            Dim isFixedCell = IsFixed(row, col)
            Dim editing = _editor IsNot Nothing AndAlso _editRow = row AndAlso _editCol = col
            Dim back = st.BackColor, fore = st.ForeColor
            If Not editing AndAlso IsSelected(row, col, range) Then back = _styles.Highlight.BackColor : fore = _styles.Highlight.ForeColor
            If editing Then back = SystemColors.Window
            Using b As New SolidBrush(back)
                g.FillRectangle(b, bounds)
            End Using

            ' Grid lines on the right and bottom; header cells also get a light top-left edge.
            Dim right = bounds.Right - 1, bottom = bounds.Bottom - 1
            If isFixedCell Then
                Using p As New Pen(SystemColors.ControlLightLight)
                    g.DrawLine(p, bounds.Left, bounds.Top, right, bounds.Top)
                    g.DrawLine(p, bounds.Left, bounds.Top, bounds.Left, bottom)
                End Using
            End If
            Using p As New Pen(If(isFixedCell, SystemColors.ControlDark, Color.Silver))
                g.DrawLine(p, bounds.Left, bottom, right, bottom)
                g.DrawLine(p, right, bounds.Top, right, bottom)
            End Using

            If Not editing Then
                Dim text = CellText(row, col, st)
                If text.Length > 0 Then
                    Dim value = Item(row, col)
                    Using sf As New StringFormat(StringFormatFlags.NoWrap)
                        SetAlignment(sf, st.TextAlign, IsNumber(value))
                        sf.Trimming = StringTrimming.None
                        Dim textRect = RectangleF.FromLTRB(bounds.Left + 2, bounds.Top + 1, bounds.Right - 3, bounds.Bottom - 1)
                        Using b As New SolidBrush(fore)
                            g.DrawString(text, st.Font, b, textRect, sf)
                        End Using
                    End Using
                End If
            End If

            ' Every FocusRect value other than None draws the same dotted focus rectangle in this
            ' stub, unlike C1FlexGrid, whose Light, Heavy, Solid, Raised and Inset values each
            ' draw a different focus rectangle.
            If _focusRect <> FocusRectEnum.None AndAlso Focused AndAlso Not editing AndAlso Not isFixedCell AndAlso
               row <= _row AndAlso _row <= If(range.HasValue, range.Value.r2, row) AndAlso
               col <= _col AndAlso _col <= If(range.HasValue, range.Value.c2, col) Then
                Dim fr = bounds
                fr.Inflate(-1, -1) : fr.Width -= 1 : fr.Height -= 1
                ControlPaint.DrawFocusRectangle(g, fr, fore, back)
            End If
        End Sub

        Private Shared Function IsNumber(v As Object) As Boolean
            Return TypeOf v Is Integer OrElse TypeOf v Is Decimal OrElse TypeOf v Is Double OrElse TypeOf v Is Single OrElse
                   TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Byte
        End Function

        Private Shared Sub SetAlignment(sf As StringFormat, a As TextAlignEnum, numeric As Boolean)
            Dim horizontal As StringAlignment
            Select Case a
                Case TextAlignEnum.LeftTop, TextAlignEnum.LeftCenter, TextAlignEnum.LeftBottom
                    horizontal = StringAlignment.Near
                Case TextAlignEnum.CenterTop, TextAlignEnum.CenterCenter, TextAlignEnum.CenterBottom
                    horizontal = StringAlignment.Center
                Case TextAlignEnum.RightTop, TextAlignEnum.RightCenter, TextAlignEnum.RightBottom
                    horizontal = StringAlignment.Far
                Case Else
                    horizontal = If(numeric, StringAlignment.Far, StringAlignment.Near)
            End Select
            sf.Alignment = horizontal
            Select Case a
                Case TextAlignEnum.LeftTop, TextAlignEnum.CenterTop, TextAlignEnum.RightTop, TextAlignEnum.GeneralTop
                    sf.LineAlignment = StringAlignment.Near
                Case TextAlignEnum.LeftBottom, TextAlignEnum.CenterBottom, TextAlignEnum.RightBottom, TextAlignEnum.GeneralBottom
                    sf.LineAlignment = StringAlignment.Far
                Case Else
                    sf.LineAlignment = StringAlignment.Center
            End Select
        End Sub

#End Region

    End Class

End Namespace
