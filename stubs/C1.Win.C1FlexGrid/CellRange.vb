' Stand-in for ComponentOne's C1FlexGrid, written for this project. It provides only the members
' the program calls. This file holds CellRange, the merged-range list and the event types.

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' A block of cells from (r1, c1) to (r2, c2). Its properties read the top-left cell and
    ''' write every cell of the block, straight into the grid.
    ''' </summary>
    Public Structure CellRange
        Public r1, c1, r2, c2 As Integer
        Private ReadOnly _grid As C1FlexGrid

        Friend Sub New(grid As C1FlexGrid, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            _grid = grid
            r1 = Math.Min(row1, row2) : r2 = Math.Max(row1, row2)
            c1 = Math.Min(col1, col2) : c2 = Math.Max(col1, col2)
        End Sub

        Friend Function Contains(row As Integer, col As Integer) As Boolean
            Return row >= r1 AndAlso row <= r2 AndAlso col >= c1 AndAlso col <= c2
        End Function

        Private Function TopLeft(create As Boolean) As CellData
            Return _grid.CellAt(r1, c1, create)
        End Function

        Private Sub ForEachCell(action As Action(Of CellData))
            For r = r1 To r2
                For c = c1 To c2
                    action(_grid.CellAt(r, c, True))
                Next
            Next
            _grid.Redraw()
        End Sub

        ''' <summary>The cells' own style: Nothing until one is assigned. The object is shared, not copied.</summary>
        Public Property Style As CellStyle
            Get
                Dim d = TopLeft(False)
                Return If(d Is Nothing, Nothing, d.Style)
            End Get
            Set(value As CellStyle)
                ForEachCell(Sub(d) d.Style = value)
            End Set
        End Property

        ''' <summary>The cells' own style, created (and assigned to the whole block) when missing.</summary>
        Public ReadOnly Property StyleNew As CellStyle
            Get
                Dim s = Style
                If s Is Nothing Then
                    s = _grid.Styles.Add(String.Format("Cell{0}_{1}_{2}", r1, c1, Guid.NewGuid().ToString("N")))
                    Style = s
                End If
                Return s
            End Get
        End Property

        ''' <summary>The effective look of the top-left cell; never Nothing.</summary>
        Public ReadOnly Property StyleDisplay As CellStyle
            Get
                Return _grid.EffectiveStyle(r1, c1)
            End Get
        End Property

        Public Property UserData As Object
            Get
                Dim d = TopLeft(False)
                Return If(d Is Nothing, Nothing, d.UserData)
            End Get
            Set(value As Object)
                ForEachCell(Sub(d) d.UserData = value)
            End Set
        End Property

        ''' <summary>Stored only; check boxes are not drawn.</summary>
        Public Property Checkbox As CheckEnum
            Get
                Dim d = TopLeft(False)
                Return If(d Is Nothing, CheckEnum.None, d.Checkbox)
            End Get
            Set(value As CheckEnum)
                ForEachCell(Sub(d) d.Checkbox = value)
            End Set
        End Property
    End Structure

    ''' <summary>The ranges drawn as one cell when AllowMerging is Custom.</summary>
    Public Class CellRangeCollection
        Private ReadOnly _list As New List(Of CellRange)
        Private ReadOnly _grid As C1FlexGrid

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        Friend ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Friend ReadOnly Property Item(index As Integer) As CellRange
            Get
                Return _list(index)
            End Get
        End Property

        Public Sub Add(range As CellRange)
            _list.Add(range) : _grid.Redraw()
        End Sub

        Public Sub Clear()
            _list.Clear() : _grid.Redraw()
        End Sub

        ''' <summary>The range that holds the cell, if any.</summary>
        Friend Function Find(row As Integer, col As Integer, ByRef found As CellRange) As Boolean
            For Each cr In _list
                If cr.Contains(row, col) Then found = cr : Return True
            Next
            Return False
        End Function

        ''' <summary>Drops ranges that no longer fit, after rows or columns were removed.</summary>
        Friend Sub Trim(rows As Integer, cols As Integer)
            _list.RemoveAll(Function(cr) cr.r2 >= rows OrElse cr.c2 >= cols)
        End Sub
    End Class

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        ''' <summary>Set to True in StartEdit to stop the edit.</summary>
        Public Property Cancel As Boolean
        Friend Sub New(row As Integer, col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs
        Friend Sub New(row As Integer, col As Integer)
            MyBase.New(row, col)
        End Sub
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
        Public ReadOnly Property NewRange As CellRange
        Public Property Cancel As Boolean
        Friend Sub New(newRange As CellRange)
            Me.NewRange = newRange
        End Sub
    End Class

    ''' <summary>Only a parameter type in the program: the grid never raises OwnerDrawCell.</summary>
    Public Class OwnerDrawCellEventArgs
        Inherits EventArgs
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Property Handled As Boolean
        Private ReadOnly _grid As C1FlexGrid

        Friend Sub New(grid As C1FlexGrid, g As Graphics, bounds As Rectangle, row As Integer, col As Integer)
            _grid = grid : Graphics = g : Me.Bounds = bounds : Me.Row = row : Me.Col = col
        End Sub

        ''' <summary>Draws the cell the usual way.</summary>
        Public Sub DrawCell()
            _grid.PaintCell(Graphics, Row, Col, Bounds)
        End Sub
    End Class

    Public Delegate Sub RowColEventHandler(sender As Object, e As RowColEventArgs)
    Public Delegate Sub RangeEventHandler(sender As Object, e As RangeEventArgs)
    Public Delegate Sub ValidateEditEventHandler(sender As Object, e As ValidateEditEventArgs)

End Namespace
