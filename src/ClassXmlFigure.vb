' Keeps one figure layout made of input fields, fixed text items and lines. Each item is a
' ClassXmlFigureDetail held in a count-plus-array pair, and the Count setters resize, clamp and
' fill those arrays. InitEditGrid sets up an edit grid and LoadEditGrid fills it from the arrays.
' LetEditDataFromGrid writes the selected row back, finding its target through the Type label and
' the 1-based Num column that LoadEditGrid wrote. MakeSelectObjectTempLine builds preview lines
' from the selected row's grid values. A name-keyed store of input text survives Clear(False), and
' LoadInputValue copies that text back into a detail with a matching name.
Option Strict Off
Option Explicit On

Public Class ClassXmlFigure
    ''' <summary>
    ''' Name/text pair for the input-value store, so an input's text can be matched to a field by
    ''' name after the input array itself has been emptied.
    ''' </summary>
    Private Structure mstructureWakuInputValue
        Dim name As String
        Dim text As String
    End Structure
    ''' <summary>
    ''' Each Count field below is the number of live entries in its array; the array may hold one
    ''' unused slot when the count is 0, so callers must go through the count or the index
    ''' properties rather than the array length.
    ''' </summary>
    Private mnInputCount As Integer = 0
    Private mclsInputData() As ClassXmlFigureDetail
    Private mnTextCount As Integer = 0
    Private mclsTextData() As ClassXmlFigureDetail
    Private mnLineCount As Integer = 0
    Private mclsLineData() As ClassXmlFigureDetail
    ''' <summary>
    ''' Preview-only lines rebuilt from the grid selection, kept apart from mclsLineData so they
    ''' never reach Compare, the delete methods or the edit grid.
    ''' </summary>
    Private mnPreviewTempLineCount As Integer = 0
    Private mclsPreviewTempLineData() As ClassXmlFigureDetail
    ''' <summary>
    ''' Grows by one entry per new input name in SaveInputValue and is emptied only by Clear(True).
    ''' </summary>
    Private mnInputValueCount As Integer = 0
    Private msInputValue() As mstructureWakuInputValue
    Private msXmlId As String = ""
    Private msTitle As String = ""
    ''' <summary>
    ''' Upper limits applied by the Count setters; a larger request is cut down to these values, not
    ''' rejected.
    ''' </summary>
    Friend InputMaxCount As Integer = 20
    Friend TextMaxCount As Integer = 20
    Friend LineMaxCount As Integer = 99
    ''' <summary>
    ''' OLE color used to mark grid cells that do not apply to a row's kind; InitEditGrid replaces
    ''' it with the grid's fixed-cell back color.
    ''' </summary>
    Friend NotEditableColor As Integer = ColorTranslator.ToOle(SystemColors.Control)

    ''' <summary>
    ''' The order here must match both Select Case blocks at the end of the class, and it also sets
    ''' the order of the Align combo list.
    ''' </summary>
    Private sAlignWords() As String = {"BottomCenter", "BottomLeft", "BottomRight", "MiddleCenter", "MiddleLeft", "MiddleRight", "TopCenter", "TopLeft", "TopRight"}

    ''' <summary>
    ''' With bInputDataClear False, current input texts are merged into the store before the arrays
    ''' are reset, so a later LoadInputValue can restore them.
    ''' </summary>
    Friend Sub Clear(ByVal bInputDataClear As Boolean)
        msXmlId = ""
        msTitle = ""
        If bInputDataClear = True Then
            mnInputValueCount = 0
            ReDim msInputValue(0)
        Else
            ' Must run before InputCount = 0, because that setter replaces mclsInputData and the
            ' texts to save would be lost.
            SaveInputValue()
        End If
        InputCount = 0
        TextCount = 0
        LineCount = 0
    End Sub
    ''' <summary>
    ''' For each current input, the inner loop either updates the stored entry with the same name or
    ''' runs to the end. When it runs to the end, i2 equals mnInputValueCount. Example: with 2
    ''' stored names and no match, i2 ends at 2, 2 &gt; 1, so a third entry is appended. With an
    ''' empty store the loop does not run, i2 is 0 &gt; -1, and the first entry is added.
    ''' </summary>
    Private Sub SaveInputValue()
        Dim i1 As Integer
        Dim i2 As Integer
        For i1 = 0 To mnInputCount - 1
            For i2 = 0 To mnInputValueCount - 1
                If msInputValue(i2).name = mclsInputData(i1).name Then
                    msInputValue(i2).text = mclsInputData(i1).text
                    Exit For
                End If
            Next i2
            If i2 > mnInputValueCount - 1 Then
                mnInputValueCount += 1
                ReDim Preserve msInputValue(mnInputValueCount - 1)
                msInputValue(mnInputValueCount - 1).name = mclsInputData(i1).name
                msInputValue(mnInputValueCount - 1).text = mclsInputData(i1).text
            End If
        Next i1
    End Sub
    ''' <summary>
    ''' Targets with an empty name are skipped. The loop does not stop at the first match, so if the
    ''' store held a name twice the later entry's text would win.
    ''' </summary>
    Friend Sub LoadInputValue(ByVal target As ClassXmlFigureDetail)
        If ThatsNull(target.name).Length > 0 Then
            Dim i2 As Integer
            For i2 = 0 To mnInputValueCount - 1
                If target.name = msInputValue(i2).name Then
                    target.text = msInputValue(i2).text
                End If
            Next i2
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the two figures differ and False when they match. Each stage runs only
    ''' while no difference has been found: input count and entries, then text, then line. Input and
    ''' text entries compare name, corners and align only; lines compare three points and width, so
    ''' text, fill and the fourth point are not part of the result.
    ''' </summary>
    Friend Function Compare(ByVal targetWaku As ClassXmlFigure) As Boolean
        Dim bRet As Boolean

        If mnInputCount <> targetWaku.InputCount Then
            bRet = True
        End If
        If bRet = False Then
            Dim i As Integer = 0

            ' Assumes targetWaku has at least as many entries, which the count check just above
            ' guarantees.
            For i = 0 To mnInputCount - 1
                If mclsInputData(i).name <> targetWaku.InputData(i).name Then Exit For
                If mclsInputData(i).x1 <> targetWaku.InputData(i).x1 Then Exit For
                If mclsInputData(i).y1 <> targetWaku.InputData(i).y1 Then Exit For
                If mclsInputData(i).x2 <> targetWaku.InputData(i).x2 Then Exit For
                If mclsInputData(i).y2 <> targetWaku.InputData(i).y2 Then Exit For
                If mclsInputData(i).align <> targetWaku.InputData(i).align Then Exit For
            Next i
            ' A loop that finishes leaves i equal to the count, so this is True only after an Exit
            ' For. Example: with count 3 and a mismatch at entry 1, i is 1 and 1 <= 2 gives True;
            ' with no mismatch, i is 3 and 3 <= 2 gives False.
            bRet = i <= mnInputCount - 1
        End If

        If bRet = False Then
            If mnTextCount <> targetWaku.TextCount Then
                bRet = True
            End If
        End If
        If bRet = False Then
            Dim i As Integer = 0

            For i = 0 To mnTextCount - 1
                If mclsTextData(i).name <> targetWaku.TextData(i).name Then Exit For
                If mclsTextData(i).x1 <> targetWaku.TextData(i).x1 Then Exit For
                If mclsTextData(i).y1 <> targetWaku.TextData(i).y1 Then Exit For
                If mclsTextData(i).x2 <> targetWaku.TextData(i).x2 Then Exit For
                If mclsTextData(i).y2 <> targetWaku.TextData(i).y2 Then Exit For
                If mclsTextData(i).align <> targetWaku.TextData(i).align Then Exit For
            Next i
            bRet = i <= mnTextCount - 1
        End If

        If bRet = False Then
            If mnLineCount <> targetWaku.LineCount Then
                bRet = True
            End If
        End If
        If bRet = False Then
            Dim i As Integer = 0

            For i = 0 To mnLineCount - 1
                If mclsLineData(i).x1 <> targetWaku.LineData(i).x1 Then Exit For
                If mclsLineData(i).y1 <> targetWaku.LineData(i).y1 Then Exit For
                If mclsLineData(i).x2 <> targetWaku.LineData(i).x2 Then Exit For
                If mclsLineData(i).y2 <> targetWaku.LineData(i).y2 Then Exit For
                If mclsLineData(i).x3 <> targetWaku.LineData(i).x3 Then Exit For
                If mclsLineData(i).y3 <> targetWaku.LineData(i).y3 Then Exit For
                If mclsLineData(i).perLineWidth <> targetWaku.LineData(i).perLineWidth Then Exit For
            Next i
            bRet = i <= mnLineCount - 1
        End If

        Return bRet
    End Function
    ''' <summary>
    ''' Removes entry nIndex by copying each later entry's field values one slot down rather than
    ''' moving objects. The count setter then drops the last slot. Example: with 4 inputs, deleting
    ''' index 1 copies 2 into 1 and 3 into 2, then the count becomes 3.
    ''' </summary>
    Friend Sub DeleteInputValue(ByVal nIndex As Integer)
        For i As Integer = nIndex + 1 To mnInputCount - 1
            mclsInputData(i - 1).name = mclsInputData(i).name
            mclsInputData(i - 1).x1 = mclsInputData(i).x1
            mclsInputData(i - 1).y1 = mclsInputData(i).y1
            mclsInputData(i - 1).x2 = mclsInputData(i).x2
            mclsInputData(i - 1).y2 = mclsInputData(i).y2
            mclsInputData(i - 1).align = mclsInputData(i).align
            mclsInputData(i - 1).text = mclsInputData(i).text
            mclsInputData(i - 1).textOriginal = mclsInputData(i).textOriginal
        Next i
        ' Going through the property rather than the field makes ReDim Preserve shrink the array
        ' as well.
        InputCount = mnInputCount - 1
    End Sub
    Friend Sub DeleteTextValue(ByVal nIndex As Integer)
        For i As Integer = nIndex + 1 To mnTextCount - 1
            mclsTextData(i - 1).name = mclsTextData(i).name
            mclsTextData(i - 1).x1 = mclsTextData(i).x1
            mclsTextData(i - 1).y1 = mclsTextData(i).y1
            mclsTextData(i - 1).x2 = mclsTextData(i).x2
            mclsTextData(i - 1).y2 = mclsTextData(i).y2
            mclsTextData(i - 1).align = mclsTextData(i).align
            mclsTextData(i - 1).text = mclsTextData(i).text
            mclsTextData(i - 1).textOriginal = mclsTextData(i).textOriginal
        Next i
        TextCount = mnTextCount - 1
    End Sub
    ''' <summary>
    ''' Line entries copy every point, fill and width so the shifted line keeps all its geometry,
    ''' not just the fields shown in the grid.
    ''' </summary>
    Friend Sub DeleteLineValue(ByVal nIndex As Integer)
        For i As Integer = nIndex + 1 To mnLineCount - 1
            mclsLineData(i - 1).name = mclsLineData(i).name
            mclsLineData(i - 1).x1 = mclsLineData(i).x1
            mclsLineData(i - 1).y1 = mclsLineData(i).y1
            mclsLineData(i - 1).x2 = mclsLineData(i).x2
            mclsLineData(i - 1).y2 = mclsLineData(i).y2
            mclsLineData(i - 1).align = mclsLineData(i).align
            mclsLineData(i - 1).x3 = mclsLineData(i).x3
            mclsLineData(i - 1).y3 = mclsLineData(i).y3
            mclsLineData(i - 1).x4 = mclsLineData(i).x4
            mclsLineData(i - 1).y4 = mclsLineData(i).y4
            mclsLineData(i - 1).fill = mclsLineData(i).fill
            mclsLineData(i - 1).perLineWidth = mclsLineData(i).perLineWidth
        Next i
        LineCount = mnLineCount - 1
    End Sub

    Friend Property XmlId() As String
        Get
            Return msXmlId
        End Get
        Set(ByVal value As String)
            msXmlId = value
        End Set
    End Property
    ''' <summary>
    ''' Drops the first character of the id and converts the rest through ThatsNullInt, so msXmlId
    ''' must hold at least one character or Substring throws.
    ''' </summary>
    Friend ReadOnly Property XmlIdNum() As Integer
        Get
            Return ThatsNullInt(msXmlId.Substring(1))
        End Get
    End Property
    Friend Property Title() As String
        Get
            Return msTitle
        End Get
        Set(ByVal value As String)
            msTitle = value
        End Set
    End Property
    ''' <summary>
    ''' Setting 0 resets the array to a single empty slot. A larger value is clamped to
    ''' InputMaxCount, for example 25 becomes 20. ReDim Preserve keeps existing details, and only
    ''' new Nothing slots get a fresh detail tagged as input and linked back to this figure.
    ''' </summary>
    Friend Property InputCount() As Integer
        Get
            Return mnInputCount
        End Get
        Set(ByVal value As Integer)
            mnInputCount = value

            If mnInputCount = 0 Then
                ReDim mclsInputData(0)
            Else
                If mnInputCount > InputMaxCount Then
                    mnInputCount = InputMaxCount
                End If
                ReDim Preserve mclsInputData(mnInputCount - 1)
                For index As Integer = 0 To (mnInputCount - 1)
                    If mclsInputData(index) Is Nothing Then
                        mclsInputData(index) = New ClassXmlFigureDetail
                        mclsInputData(index).kind = ClassXmlFigureDetail.genumsXmlFigureDetailKind.eInput
                        mclsInputData(index).parent = Me
                    End If
                Next index
            End If
        End Set
    End Property
    ''' <summary>
    ''' Default property, so figure(i) reads an input detail; an index outside 0 to count-1 gives
    ''' Nothing instead of throwing.
    ''' </summary>
    Default Friend ReadOnly Property InputData(ByVal index As Integer) As ClassXmlFigureDetail
        Get
            If index >= 0 AndAlso index < mnInputCount Then
                Return mclsInputData(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same resize and clamp rules as InputCount, using TextMaxCount and tagging new details as
    ''' text.
    ''' </summary>
    Friend Property TextCount() As Integer
        Get
            Return mnTextCount
        End Get
        Set(ByVal value As Integer)
            mnTextCount = value

            If mnTextCount = 0 Then
                ReDim mclsTextData(0)
            Else
                If mnTextCount > TextMaxCount Then
                    mnTextCount = TextMaxCount
                End If
                ReDim Preserve mclsTextData(mnTextCount - 1)
                For index As Integer = 0 To (mnTextCount - 1)
                    If mclsTextData(index) Is Nothing Then
                        mclsTextData(index) = New ClassXmlFigureDetail
                        mclsTextData(index).kind = ClassXmlFigureDetail.genumsXmlFigureDetailKind.eText
                        mclsTextData(index).parent = Me
                    End If
                Next index
            End If
        End Set
    End Property
    Friend ReadOnly Property TextData(ByVal index As Integer) As ClassXmlFigureDetail
        Get
            If index >= 0 AndAlso index < mnTextCount Then
                Return mclsTextData(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same resize and clamp rules as InputCount, using LineMaxCount and tagging new details as
    ''' lines.
    ''' </summary>
    Friend Property LineCount() As Integer
        Get
            Return mnLineCount
        End Get
        Set(ByVal value As Integer)
            mnLineCount = value

            If mnLineCount = 0 Then
                ReDim mclsLineData(0)
            Else
                If mnLineCount > LineMaxCount Then
                    mnLineCount = LineMaxCount
                End If
                ReDim Preserve mclsLineData(mnLineCount - 1)
                For index As Integer = 0 To (mnLineCount - 1)
                    If mclsLineData(index) Is Nothing Then
                        mclsLineData(index) = New ClassXmlFigureDetail
                        mclsLineData(index).kind = ClassXmlFigureDetail.genumsXmlFigureDetailKind.eLine
                        mclsLineData(index).parent = Me
                    End If
                Next index
            End If
        End Set
    End Property
    Friend ReadOnly Property LineData(ByVal index As Integer) As ClassXmlFigureDetail
        Get
            If index >= 0 AndAlso index < mnLineCount Then
                Return mclsLineData(index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Friend ReadOnly Property PreviewTempLineCount() As Integer
        Get
            Return mnPreviewTempLineCount
        End Get
    End Property
    ''' <summary>
    ''' Reads only the lines built by MakeSelectObjectTempLine; out-of-range indexes give Nothing.
    ''' </summary>
    Friend ReadOnly Property PreviewTempLineData(ByVal index As Integer) As ClassXmlFigureDetail
        Get
            If index >= 0 AndAlso index < mnPreviewTempLineCount Then
                Return mclsPreviewTempLineData(index)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Must run before LoadEditGrid. It creates the named columns that LoadEditGrid and
    ''' LetEditDataFromGrid address, and a single fixed header row.
    ''' </summary>
    Friend Sub InitEditGrid(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid)
        With gridTarget
            .Rows.Count = 1
            .Rows.Fixed = 1
            ' Reserves one row per input, text and line entry, laid out in that order by
            ' LoadEditGrid.
            .Rows.Count += mnInputCount + mnTextCount + mnLineCount

            .Cols.Count = 11
            ' The first two columns, type label and number, are fixed, so only the data columns
            ' are edited.
            .Cols.Fixed = 2
            .ExtendLastCol = True

            .Rows(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Cols(3).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(5).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(6).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(7).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(8).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Cols(9).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Cols(10).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            .Cols(0).Name = "Type"
            .Cols(1).Name = "Num"
            .Cols(2).Name = "Name"
            .Cols(3).Name = "X1"
            .Cols(4).Name = "Y1"
            .Cols(5).Name = "X2"
            .Cols(6).Name = "Y2"
            .Cols(7).Name = "X3"
            .Cols(8).Name = "Y3"
            .Cols(9).Name = "Align"
            .Cols(10).Name = "Width"

            .Item(0, 0) = "種別"
            .Item(0, 1) = "№"
            .Item(0, 2) = "名称/文字"
            .Item(0, 3) = "X1"
            .Item(0, 4) = "Y1"
            .Item(0, 5) = "X2"
            .Item(0, 6) = "Y2"
            .Item(0, 7) = "X3"
            .Item(0, 8) = "Y3"
            .Item(0, 9) = "表示場所"
            .Item(0, 10) = "線幅"

            ' Joins the align names with "|" into the C1FlexGrid combo list format, for example
            ' "BottomCenter|BottomLeft|...|TopRight".
            Dim sAlignWordList As String = sAlignWords(0)

            For index As Integer = 1 To sAlignWords.Length - 1
                sAlignWordList &= String.Format("|{0}", sAlignWords(index))
            Next index
            .Cols("Align").ComboList = sAlignWordList

            ' Taken from the live grid style so that cells marked as not applicable look like the
            ' fixed header cells.
            NotEditableColor = ColorTranslator.ToOle(.Styles.Fixed.BackColor)
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds all data rows from the arrays: inputs first, then text, then lines. Num restarts at
    ''' 1 for each kind, and LetEditDataFromGrid relies on that.
    ''' </summary>
    Friend Sub LoadEditGrid(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid)
        ' A grid that InitEditGrid has not set up has no "Type" column, so the method leaves it
        ' untouched.
        If gridTarget.Cols("Type") Is Nothing Then Exit Sub

        With gridTarget
            ' Cuts the grid back to the header before resizing, so rows from an earlier figure
            ' with more entries do not remain.
            .Rows.Count = .Rows.Fixed
            .Rows.Count += mnInputCount + mnTextCount + mnLineCount

            Dim index As Integer
            Dim idx As Integer

            idx = .Rows.Fixed
            For index = 0 To mnInputCount - 1
                .Item(idx, "Type") = "入力"
                ' One-based position within this kind; LetEditDataFromGrid subtracts 1 to get the
                ' array index back.
                .Item(idx, "Num") = (index + 1).ToString
                .Item(idx, "Name") = mclsInputData(index).name
                .Item(idx, "X1") = mclsInputData(index).x1
                .Item(idx, "Y1") = mclsInputData(index).y1
                .Item(idx, "X2") = mclsInputData(index).x2
                .Item(idx, "Y2") = mclsInputData(index).y2
                .Item(idx, "Align") = GetAlignIndexToWord(mclsInputData(index).align)
                ' Input and text rows have no third point or width, so those cells are marked with
                ' NotEditableColor.
                Call ModuleGridConvert.SetGridBackColorOLE(gridTarget, idx, .Cols("X3").Index, idx, .Cols("Y3").Index, NotEditableColor)
                Call ModuleGridConvert.SetGridBackColorOLE(gridTarget, idx, .Cols("Width").Index, NotEditableColor)
                idx += 1
            Next index
            For index = 0 To mnTextCount - 1
                .Item(idx, "Type") = "文字"
                .Item(idx, "Num") = (index + 1).ToString
                .Item(idx, "Name") = mclsTextData(index).name
                .Item(idx, "X1") = mclsTextData(index).x1
                .Item(idx, "Y1") = mclsTextData(index).y1
                .Item(idx, "X2") = mclsTextData(index).x2
                .Item(idx, "Y2") = mclsTextData(index).y2
                .Item(idx, "Align") = GetAlignIndexToWord(mclsTextData(index).align)
                Call ModuleGridConvert.SetGridBackColorOLE(gridTarget, idx, .Cols("X3").Index, idx, .Cols("Y3").Index, NotEditableColor)
                Call ModuleGridConvert.SetGridBackColorOLE(gridTarget, idx, .Cols("Width").Index, NotEditableColor)
                idx += 1
            Next index
            ' Line rows leave Name and Align blank and mark them with NotEditableColor, since
            ' lines use X3/Y3 and Width instead.
            For index = 0 To mnLineCount - 1
                .Item(idx, "Type") = "線"
                .Item(idx, "Num") = (index + 1).ToString
                .Item(idx, "X1") = mclsLineData(index).x1
                .Item(idx, "Y1") = mclsLineData(index).y1
                .Item(idx, "X2") = mclsLineData(index).x2
                .Item(idx, "Y2") = mclsLineData(index).y2
                .Item(idx, "X3") = mclsLineData(index).x3
                .Item(idx, "Y3") = mclsLineData(index).y3
                .Item(idx, "Width") = mclsLineData(index).perLineWidth
                Call ModuleGridConvert.SetGridBackColorOLE(gridTarget, idx, .Cols("Name").Index, NotEditableColor)
                Call ModuleGridConvert.SetGridBackColorOLE(gridTarget, idx, .Cols("Align").Index, NotEditableColor)
                idx += 1
            Next index

            .AutoSizeCols()
        End With
    End Sub
    ''' <summary>
    ''' Writes only the grid's current row back, choosing the array by the Type label and the slot
    ''' by Num - 1. Header-row selections are ignored.
    ''' </summary>
    Friend Sub LetEditDataFromGrid(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid)
        If gridTarget.Row >= gridTarget.Rows.Fixed Then
            Dim select_row As Integer = gridTarget.Row
            Dim select_index As Integer = ThatsNullInt(gridTarget(select_row, "Num")) - 1
            Dim type_name As String = ThatsNull(gridTarget(select_row, "Type"))
            ' Matches the same label strings LoadEditGrid writes; any other label changes nothing.
            Select Case type_name
                Case "入力"
                    With mclsInputData(select_index)
                        .name = ThatsNull(gridTarget(select_row, "Name"))
                        .x1 = ThatsNullNumSingle(gridTarget(select_row, "X1"))
                        .y1 = ThatsNullNumSingle(gridTarget(select_row, "Y1"))
                        .x2 = ThatsNullNumSingle(gridTarget(select_row, "X2"))
                        .y2 = ThatsNullNumSingle(gridTarget(select_row, "Y2"))
                        .align = GetAlignWordToIndex(ThatsNull(gridTarget(select_row, "Align")))
                    End With
                Case "文字"
                    With mclsTextData(select_index)
                        .name = ThatsNull(gridTarget(select_row, "Name"))
                        ' For text items the shown string is the name column, so text and
                        ' textOriginal are both reset from it.
                        .text = .name
                        .textOriginal = .name
                        .x1 = ThatsNullNumSingle(gridTarget(select_row, "X1"))
                        .y1 = ThatsNullNumSingle(gridTarget(select_row, "Y1"))
                        .x2 = ThatsNullNumSingle(gridTarget(select_row, "X2"))
                        .y2 = ThatsNullNumSingle(gridTarget(select_row, "Y2"))
                        .align = GetAlignWordToIndex(ThatsNull(gridTarget(select_row, "Align")))
                    End With
                Case "線"
                    With mclsLineData(select_index)
                        .x1 = ThatsNullNumSingle(gridTarget(select_row, "X1"))
                        .y1 = ThatsNullNumSingle(gridTarget(select_row, "Y1"))
                        .x2 = ThatsNullNumSingle(gridTarget(select_row, "X2"))
                        .y2 = ThatsNullNumSingle(gridTarget(select_row, "Y2"))
                        .x3 = ThatsNullNumSingle(gridTarget(select_row, "X3"))
                        .y3 = ThatsNullNumSingle(gridTarget(select_row, "Y3"))
                        .perLineWidth = ThatsNullNumSingle(gridTarget(select_row, "Width"))
                    End With
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Leaves one empty slot with a count of 0, matching how the Count setters represent an empty
    ''' array.
    ''' </summary>
    Friend Sub ClearSelectObjectTempLine()
        ReDim mclsPreviewTempLineData(0)
        mnPreviewTempLineCount = 0
    End Sub
    ''' <summary>
    ''' Builds preview lines from the selected row's current grid cells rather than the stored
    ''' detail, so unsaved edits show up. A header-row selection leaves the preview empty.
    ''' </summary>
    Friend Sub MakeSelectObjectTempLine(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid)
        ClearSelectObjectTempLine()

        If gridTarget.Row >= gridTarget.Rows.Fixed Then
            Dim select_row As Integer = gridTarget.Row
            Dim type_name As String = ThatsNull(gridTarget(select_row, "Type"))
            Select Case type_name
                Case "入力", "文字"
                    ' Two three-point lines that together trace the item's rectangle. Example:
                    ' X1=10, Y1=20, X2=50, Y2=40 gives (10,20)-(50,20)-(50,40) and
                    ' (50,40)-(10,40)-(10,20).
                    ReDim mclsPreviewTempLineData(1)
                    mclsPreviewTempLineData(0) = New ClassXmlFigureDetail
                    mclsPreviewTempLineData(0).kind = ClassXmlFigureDetail.genumsXmlFigureDetailKind.eLine
                    mclsPreviewTempLineData(0).x1 = ThatsNullNumSingle(gridTarget(select_row, "X1"))
                    mclsPreviewTempLineData(0).y1 = ThatsNullNumSingle(gridTarget(select_row, "Y1"))
                    mclsPreviewTempLineData(0).x2 = ThatsNullNumSingle(gridTarget(select_row, "X2"))
                    mclsPreviewTempLineData(0).y2 = ThatsNullNumSingle(gridTarget(select_row, "Y1"))
                    mclsPreviewTempLineData(0).x3 = ThatsNullNumSingle(gridTarget(select_row, "X2"))
                    mclsPreviewTempLineData(0).y3 = ThatsNullNumSingle(gridTarget(select_row, "Y2"))

                    mclsPreviewTempLineData(1) = New ClassXmlFigureDetail
                    mclsPreviewTempLineData(1).kind = ClassXmlFigureDetail.genumsXmlFigureDetailKind.eLine
                    mclsPreviewTempLineData(1).x1 = ThatsNullNumSingle(gridTarget(select_row, "X2"))
                    mclsPreviewTempLineData(1).y1 = ThatsNullNumSingle(gridTarget(select_row, "Y2"))
                    mclsPreviewTempLineData(1).x2 = ThatsNullNumSingle(gridTarget(select_row, "X1"))
                    mclsPreviewTempLineData(1).y2 = ThatsNullNumSingle(gridTarget(select_row, "Y2"))
                    mclsPreviewTempLineData(1).x3 = ThatsNullNumSingle(gridTarget(select_row, "X1"))
                    mclsPreviewTempLineData(1).y3 = ThatsNullNumSingle(gridTarget(select_row, "Y1"))

                    mnPreviewTempLineCount = 2
                ' A line row is copied as a single three-point line using X1/Y1 to X3/Y3.
                Case "線"
                    ReDim mclsPreviewTempLineData(0)
                    mclsPreviewTempLineData(0) = New ClassXmlFigureDetail
                    mclsPreviewTempLineData(0).kind = ClassXmlFigureDetail.genumsXmlFigureDetailKind.eLine
                    mclsPreviewTempLineData(0).x1 = ThatsNullNumSingle(gridTarget(select_row, "X1"))
                    mclsPreviewTempLineData(0).y1 = ThatsNullNumSingle(gridTarget(select_row, "Y1"))
                    mclsPreviewTempLineData(0).x2 = ThatsNullNumSingle(gridTarget(select_row, "X2"))
                    mclsPreviewTempLineData(0).y2 = ThatsNullNumSingle(gridTarget(select_row, "Y2"))
                    mclsPreviewTempLineData(0).x3 = ThatsNullNumSingle(gridTarget(select_row, "X3"))
                    mclsPreviewTempLineData(0).y3 = ThatsNullNumSingle(gridTarget(select_row, "Y3"))

                    mnPreviewTempLineCount = 1
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Maps each of the nine ContentAlignment values to its word in sAlignWords. Any other value
    ''' shows as BottomCenter.
    ''' </summary>
    Private Function GetAlignIndexToWord(ByVal align As ContentAlignment) As String
        Select Case align
            Case ContentAlignment.BottomCenter
                Return sAlignWords(0)
            Case ContentAlignment.BottomLeft
                Return sAlignWords(1)
            Case ContentAlignment.BottomRight
                Return sAlignWords(2)
            Case ContentAlignment.MiddleCenter
                Return sAlignWords(3)
            Case ContentAlignment.MiddleLeft
                Return sAlignWords(4)
            Case ContentAlignment.MiddleRight
                Return sAlignWords(5)
            Case ContentAlignment.TopCenter
                Return sAlignWords(6)
            Case ContentAlignment.TopLeft
                Return sAlignWords(7)
            Case ContentAlignment.TopRight
                Return sAlignWords(8)
            Case Else
                Return sAlignWords(0)
        End Select
    End Function
    ''' <summary>
    ''' Inverse of GetAlignIndexToWord for the nine words. An unknown or empty cell gives TopLeft,
    ''' not BottomCenter, so such a cell does not round-trip to the word the grid showed.
    ''' </summary>
    Private Function GetAlignWordToIndex(ByVal s As String) As ContentAlignment
        Select Case s
            Case sAlignWords(0)
                Return ContentAlignment.BottomCenter
            Case sAlignWords(1)
                Return ContentAlignment.BottomLeft
            Case sAlignWords(2)
                Return ContentAlignment.BottomRight
            Case sAlignWords(3)
                Return ContentAlignment.MiddleCenter
            Case sAlignWords(4)
                Return ContentAlignment.MiddleLeft
            Case sAlignWords(5)
                Return ContentAlignment.MiddleRight
            Case sAlignWords(6)
                Return ContentAlignment.TopCenter
            Case sAlignWords(7)
                Return ContentAlignment.TopLeft
            Case sAlignWords(8)
                Return ContentAlignment.TopRight
            Case Else
                Return ContentAlignment.TopLeft
        End Select
    End Function
End Class
