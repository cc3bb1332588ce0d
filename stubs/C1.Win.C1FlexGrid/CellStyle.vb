' Stand-in for ComponentOne's C1FlexGrid, written for this project. It provides only the members
' the program calls. This file holds CellStyle and the grid's Styles collection.

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' A set of optional cell attributes. An attribute that was never set falls back to the
    ''' grid's Fixed or Normal style when the cell is drawn. Colours are kept exactly as given.
    ''' </summary>
    Public Class CellStyle
        Private ReadOnly _name As String
        Friend Owner As C1FlexGrid
        ''' <summary>
        ''' This stub keeps only eight attributes, the ones named in these flags; the ComponentOne
        ''' CellStyle also has others, such as WordWrap, Margins and Border, which this class lacks.
        ''' </summary>
        Private _set As StyleElementFlags
        Private _back, _fore As Color
        Private _font As Font
        Private _align As TextAlignEnum
        Private _effect As TextEffectEnum
        Private _imageAlign As ImageAlignEnum
        Private _dataType As Type
        Private _format As String

        Friend Sub New(name As String, owner As C1FlexGrid)
            _name = name
            Me.Owner = owner
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Friend Function Has(flag As StyleElementFlags) As Boolean
            Return (_set And flag) <> 0
        End Function

        Private Sub Changed(flag As StyleElementFlags)
            _set = _set Or flag
            If Owner IsNot Nothing Then Owner.Redraw()
        End Sub

        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value : Changed(StyleElementFlags.BackColor)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value : Changed(StyleElementFlags.ForeColor)
            End Set
        End Property

        ''' <summary>Nothing when not set (the grid's own Font is then used).</summary>
        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value : Changed(StyleElementFlags.Font)
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return _align
            End Get
            Set(value As TextAlignEnum)
                _align = value : Changed(StyleElementFlags.TextAlign)
            End Set
        End Property

        Public Property TextEffect As TextEffectEnum
            Get
                Return _effect
            End Get
            Set(value As TextEffectEnum)
                _effect = value : Changed(StyleElementFlags.TextEffect)
            End Set
        End Property

        Public Property ImageAlign As ImageAlignEnum
            Get
                Return _imageAlign
            End Get
            Set(value As ImageAlignEnum)
                _imageAlign = value : Changed(StyleElementFlags.ImageAlign)
            End Set
        End Property

        Public Property DataType As Type
            Get
                Return _dataType
            End Get
            Set(value As Type)
                _dataType = value : Changed(StyleElementFlags.DataType)
            End Set
        End Property

        ''' <summary>A .NET format string applied to IFormattable values when drawn.</summary>
        Public Property Format As String
            Get
                Return _format
            End Get
            Set(value As String)
                _format = value : Changed(StyleElementFlags.Format)
            End Set
        End Property

        Public Sub Clear()
            Clear(StyleElementFlags.All)
        End Sub

        Public Sub Clear(flags As StyleElementFlags)
            _set = _set And Not flags
            If (flags And StyleElementFlags.Font) <> 0 Then _font = Nothing
            If (flags And StyleElementFlags.DataType) <> 0 Then _dataType = Nothing
            If (flags And StyleElementFlags.Format) <> 0 Then _format = Nothing
            If Owner IsNot Nothing Then Owner.Redraw()
        End Sub

        ''' <summary>Copies the attributes this style has set onto <paramref name="target"/>.</summary>
        Friend Sub MergeInto(target As CellStyle)
            If Has(StyleElementFlags.BackColor) Then target._back = _back
            If Has(StyleElementFlags.ForeColor) Then target._fore = _fore
            If Has(StyleElementFlags.Font) Then target._font = _font
            If Has(StyleElementFlags.TextAlign) Then target._align = _align
            If Has(StyleElementFlags.TextEffect) Then target._effect = _effect
            If Has(StyleElementFlags.ImageAlign) Then target._imageAlign = _imageAlign
            If Has(StyleElementFlags.DataType) Then target._dataType = _dataType
            If Has(StyleElementFlags.Format) Then target._format = _format
            target._set = target._set Or _set
        End Sub
    End Class

    ''' <summary>
    ''' The grid's named styles: the built-ins Normal, Alternate, Fixed, Highlight and Focus, and
    ''' those added by name. Look-up by name ignores case and gives Nothing when missing.
    ''' </summary>
    Public Class CellStyleCollection
        Private ReadOnly _list As New List(Of CellStyle)
        Private ReadOnly _owner As C1FlexGrid
        Public ReadOnly Property Normal As CellStyle
        Public ReadOnly Property Alternate As CellStyle
        Public ReadOnly Property Fixed As CellStyle
        Friend ReadOnly Property Highlight As CellStyle
        Friend ReadOnly Property Focus As CellStyle

        Friend Sub New(owner As C1FlexGrid)
            _owner = owner
            Normal = AddBuiltIn("Normal")
            Normal.BackColor = SystemColors.Window
            Normal.ForeColor = SystemColors.WindowText
            Normal.TextAlign = TextAlignEnum.GeneralCenter
            Alternate = AddBuiltIn("Alternate")
            Fixed = AddBuiltIn("Fixed")
            Fixed.BackColor = SystemColors.Control
            Fixed.ForeColor = SystemColors.ControlText
            Highlight = AddBuiltIn("Highlight")
            Highlight.BackColor = SystemColors.Highlight
            Highlight.ForeColor = SystemColors.HighlightText
            Focus = AddBuiltIn("Focus")
        End Sub

        Private Function AddBuiltIn(name As String) As CellStyle
            Dim s As New CellStyle(name, _owner)
            _list.Add(s)
            Return s
        End Function

        Private Function IsBuiltIn(s As CellStyle) As Boolean
            Return s Is Normal OrElse s Is Alternate OrElse s Is Fixed OrElse s Is Highlight OrElse s Is Focus
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As CellStyle
            Get
                Return _list(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Return _list.Find(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        ''' <summary>Creates an empty style (every unset attribute comes from Normal).</summary>
        Public Function Add(name As String) As CellStyle
            Dim old = Item(name)
            If old IsNot Nothing AndAlso Not IsBuiltIn(old) Then _list.Remove(old)
            Dim s As New CellStyle(name, _owner)
            _list.Add(s)
            Return s
        End Function

        ''' <summary>Removes a named style; the built-in styles stay.</summary>
        Public Sub Remove(index As Integer)
            If Not IsBuiltIn(_list(index)) Then _list.RemoveAt(index)
        End Sub
    End Class

End Namespace
