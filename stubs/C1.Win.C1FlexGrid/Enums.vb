' Stand-in for ComponentOne's C1FlexGrid, written for this project. It provides only the members
' the program calls. This file holds the enumerations and the two placeholder namespaces.

Namespace C1.Win.C1FlexGrid

    ''' <summary>Cell text alignment. No member is -1: callers use -1 as a "none" marker.</summary>
    Public Enum TextAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
        ''' <summary>General: left for text, right for numbers.</summary>
        GeneralTop = 9
        GeneralCenter = 10
        GeneralBottom = 11
    End Enum

    Public Enum ImageAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
    End Enum

    Public Enum TextEffectEnum
        Flat = 0
        Raised = 1
        Inset = 2
    End Enum

    Public Enum SelectionModeEnum
        ''' <summary>Only the cursor cell is highlighted.</summary>
        Cell = 1
        ''' <summary>The whole cursor row is highlighted.</summary>
        Row = 3
    End Enum

    Public Enum KeyActionEnum
        ''' <summary>Enter ends an edit and the cursor stays where it is.</summary>
        None = 0
    End Enum

    Public Enum AllowSortingEnum
        None = 0
    End Enum

    Public Enum AllowResizingEnum
        None = 0
    End Enum

    Public Enum AllowMergingEnum
        None = 0
        ''' <summary>Cells listed in MergedRanges are drawn as one.</summary>
        Custom = 6
    End Enum

    Public Enum FocusRectEnum
        None = 0
        Light = 1
    End Enum

    Public Enum DropModeEnum
        None = 0
        Manual = 1
    End Enum

    <Flags>
    Public Enum StyleElementFlags
        None = 0
        BackColor = 1
        ForeColor = 2
        Font = 4
        TextAlign = 8
        TextEffect = 16
        ImageAlign = 32
        DataType = 64
        Format = 128
        All = 255
    End Enum

    Public Enum SortFlags
        None = 0
    End Enum

    Public Enum CheckEnum
        None = 0
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Classic
    ''' <summary>Empty: the namespace is imported but nothing in it is used.</summary>
    Public NotInheritable Class Placeholder
        Private Sub New()
        End Sub
    End Class
End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls
    Public Enum BorderStyleEnum
        None = 0
        Fixed3D = 2
    End Enum
End Namespace
