' Stand-in for ComponentOne's C1FlexGrid, written for this project. It provides only the members
' the program calls. This file holds rows, columns and their collections.

Namespace C1.Win.C1FlexGrid

    ''' <summary>What one cell holds. Rows keep their cells by column index.</summary>
    Friend Class CellData
        Public Value As Object
        Public Style As CellStyle
        Public UserData As Object
        Public Checkbox As CheckEnum
    End Class

    ''' <summary>Members shared by rows and columns.</summary>
    Public MustInherit Class RowCol
        Friend ReadOnly Grid As C1FlexGrid
        Friend IndexValue As Integer
        Private _visible As Boolean = True
        Private _align, _alignFixed As TextAlignEnum
        Friend HasAlign, HasAlignFixed As Boolean

        Friend Sub New(grid As C1FlexGrid)
            Me.Grid = grid
        End Sub

        Public ReadOnly Property Index As Integer
            Get
                Return IndexValue
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>Alignment of the scrollable cells (General until set).</summary>
        Public Property TextAlign As TextAlignEnum
            Get
                Return If(HasAlign, _align, TextAlignEnum.GeneralCenter)
            End Get
            Set(value As TextAlignEnum)
                _align = value : HasAlign = True : Grid.Redraw()
            End Set
        End Property

        ''' <summary>Alignment of the fixed cells (General until set).</summary>
        Public Property TextAlignFixed As TextAlignEnum
            Get
                Return If(HasAlignFixed, _alignFixed, TextAlignEnum.GeneralCenter)
            End Get
            Set(value As TextAlignEnum)
                _alignFixed = value : HasAlignFixed = True : Grid.Redraw()
            End Set
        End Property

        Public Property AllowMerging As Boolean
        Public Property UserData As Object
    End Class

    Public Class Row
        Inherits RowCol
        Friend ReadOnly Cells As New Dictionary(Of Integer, CellData)
        Private _height As Integer = -1

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        ''' <summary>Height in pixels; -1 means Rows.DefaultSize.</summary>
        Public Property Height As Integer
            Get
                Return _height
            End Get
            Set(value As Integer)
                _height = value : Grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>The height actually used: 0 when hidden.</summary>
        Public ReadOnly Property HeightDisplay As Integer
            Get
                If Not Visible Then Return 0
                Return If(_height < 0, Grid.Rows.DefaultSize, _height)
            End Get
        End Property

        Public Property IsNode As Boolean

        Friend Function Cell(col As Integer, create As Boolean) As CellData
            Dim d As CellData = Nothing
            If Not Cells.TryGetValue(col, d) AndAlso create Then
                d = New CellData()
                Cells(col) = d
            End If
            Return d
        End Function
    End Class

    Public Class Column
        Inherits RowCol
        Private _width As Integer = -1
        Private _name As String = ""
        Private _comboList As String = ""

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        ''' <summary>The key used by Cols(name) and Item(row, name).</summary>
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                _name = If(value, "")
            End Set
        End Property

        ''' <summary>Width in pixels; -1 means Cols.DefaultSize; 0 hides the column.</summary>
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value : Grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>The width actually used: 0 when hidden (ExtendLastCol not included).</summary>
        Public ReadOnly Property WidthDisplay As Integer
            Get
                If Not Visible Then Return 0
                Return Math.Max(0, If(_width < 0, Grid.Cols.DefaultSize, _width))
            End Get
        End Property

        ''' <summary>Items separated by '|'. A leading '|' makes the combo box editable.</summary>
        Public Property ComboList As String
            Get
                Return _comboList
            End Get
            Set(value As String)
                _comboList = If(value, "")
            End Set
        End Property

        Public Property Sort As SortFlags
    End Class

    ''' <summary>What the row and the column collections share: the lines, the header count and the count.</summary>
    Public MustInherit Class LineCollection(Of T)
        Protected ReadOnly _grid As C1FlexGrid
        Private ReadOnly _isRows As Boolean
        Friend ReadOnly List As New List(Of T)
        Private _fixed As Integer = 1

        Friend Sub New(grid As C1FlexGrid, isRows As Boolean)
            _grid = grid
            _isRows = isRows
        End Sub

        ''' <summary>Growing appends empty lines; shrinking drops the last lines with their cells.</summary>
        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                _grid.SetCount(_isRows, value)
            End Set
        End Property

        ''' <summary>The number of leading header lines (1 unless set).</summary>
        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                _fixed = Math.Max(0, value)
                If List.Count < _fixed Then Count = _fixed
                _grid.LayoutChanged()
            End Set
        End Property

        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return List(index)
            End Get
        End Property
    End Class

    Public Class RowCollection
        Inherits LineCollection(Of Row)
        Private _defaultSize As Integer = 18

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid, True)
        End Sub

        Public Property DefaultSize As Integer
            Get
                Return _defaultSize
            End Get
            Set(value As Integer)
                _defaultSize = Math.Max(1, value) : _grid.LayoutChanged()
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Inherits LineCollection(Of Column)
        Implements IEnumerable(Of Column)
        Friend DefaultSize As Integer = 90

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid, False)
        End Sub

        ''' <summary>The column with this Name, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As Column
            Get
                Return List.Find(Function(c) c.Name = name)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Column) Implements IEnumerable(Of Column).GetEnumerator
            Return List.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

End Namespace
