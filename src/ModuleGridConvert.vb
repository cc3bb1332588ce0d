' Helpers for a C1FlexGrid that work on cell rectangles, whole row or column collections, sizes,
' cell user data and owner-drawn borders. Most range setters first normalize the rectangle, then
' touch each cell in turn. Colour, alignment, effect and data-type setters don't set CellStyle
' properties directly: each adds a text token such as "_FC:<OLE colour>" or "_TA:CC" to
' SetGridStyle. SetGridStyle merges that token with the name of the cell's current style, and
' SortStyleName reduces the merged name to one token per slot in a fixed order. MakeGridStyle then
' builds a named CellStyle from those tokens the first time a combination appears. The getters
' return colours or user data with fixed fallbacks instead of raising errors.
Option Strict Off
Option Explicit On

Module ModuleGridConvert

    ''' <summary>
    ''' Walks the columns in order and stops at the first one whose Name equals sName under the
    ''' default binary, case-sensitive string comparison. An empty collection or no match leaves
    ''' bRet at its default False.
    ''' </summary>
    Friend Function CheckExistColName(ByVal colsTarget As C1.Win.C1FlexGrid.ColumnCollection, ByVal sName As String) As Boolean
        Dim bRet As Boolean

        For Each c1Col As C1.Win.C1FlexGrid.Column In colsTarget
            If (c1Col.Name = sName) Then
                bRet = True
                Exit For
            End If
        Next c1Col

        CheckExistColName = bRet
    End Function

    '---------------------------------------------------------------------------------------
    ' Method   : CheckGridEnablePos()
    ' Outline  : セルポジションが有効かをチェックする。
    '---------------------------------------------------------------------------------------
    Friend Function CheckGridEnablePos(ByVal gridTarget As C1.Win.C1FlexGrid.C1FlexGrid, ByVal lRow As Integer, ByVal lCol As Integer) As Boolean

        Try
            ' True only inside the non-fixed area. With Rows.Fixed = 1 and Rows.Count = 10, rows 1
            ' through 9 pass and header row 0 fails. Columns are checked the same way against
            ' Cols.Fixed and Cols.Count.
            CheckGridEnablePos = (lRow >= gridTarget.Rows.Fixed And lRow <= gridTarget.Rows.Count - 1 And lCol >= gridTarget.Cols.Fixed And lCol <= gridTarget.Cols.Count - 1)
        Catch
            ' Any exception while reading the grid, such as a grid reference of Nothing, gives
            ' False instead of reaching the caller.
            CheckGridEnablePos = False
            Err.Clear()
        End Try

    End Function

    '指定した範囲のグリッドのセルの文字色をセットする
    Friend Sub SetGridForeColorOLE(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal oleColor As Integer)
        ' The OLE integer becomes a Color here, and SetGridForeColor turns it back into an OLE
        ' integer for the style token, so the OLE and Color overloads write the same "_FC:" text.
        Call SetGridForeColor(grid, r1, c1, r2, c2, ColorTranslator.FromOle(oleColor))
    End Sub

    Friend Sub SetGridForeColorOLE(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal oleColor As Integer)
        Call SetGridForeColor(grid, r1, c1, r1, c1, ColorTranslator.FromOle(oleColor))
    End Sub

    ''' <summary>
    ''' Colours a rectangle by sending an "_FC:&lt;OLE value&gt;" token for each cell to
    ''' SetGridStyle, which merges it with the tokens the cell's style already carries. The
    ''' rectangle normalization below is repeated almost unchanged by most range setters in this
    ''' module.
    ''' </summary>
    Friend Sub SetGridForeColor(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal systemColor As Color)
        Dim r, c, dmy As Integer

        ' An end index of 0 means "same as the start", so (5, 2, 0, 0) targets only cell (5, 2).
        ' As a result, row or column 0 cannot act as the far end of a larger range.
        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        ' Reversed corners are swapped so the loops always count upward. For example, rows 7 to 3
        ' become rows 3 to 7. Only in this swapped case is the new end clamped to the last row
        ' index.
        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        ' A rectangle whose start lies beyond the last row or column is ignored as a whole.
        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        For r = r1 To r2
            For c = c1 To c2
                ' Each cell is sent to SetGridStyle separately so that the new colour is merged
                ' with that cell's own style name. Cells of one rectangle can therefore end up
                ' with different combined styles.
                Call SetGridStyle(grid, r, c, "_FC:" & ColorTranslator.ToOle(systemColor))
            Next
        Next
    End Sub

    Friend Sub SetGridForeColor(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal systemColor As Color)
        Call SetGridForeColor(grid, r1, c1, r1, c1, systemColor)
    End Sub

    ''' <summary>
    ''' Removes only the ForeColor element from the CellStyle each cell currently points to; cells
    ''' without a style are skipped. SetGridStyle gives one named style to every cell with the same
    ''' token combination, so the change is seen by every cell sharing that style, and the style
    ''' keeps its name.
    ''' </summary>
    Friend Sub SetGridForeColorClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
        Dim cr As C1.Win.C1FlexGrid.CellRange
        Dim r, c, dmy As Integer

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        ' An exception ends the loop for the remaining cells and is discarded. Cells already
        ' processed keep their change.
        Try
            For r = r1 To r2
                For c = c1 To c2
                    cr = grid.GetCellRange(r, c)
                    If Not cr.Style Is Nothing Then
                        cr.Style.Clear(Global.C1.Win.C1FlexGrid.StyleElementFlags.ForeColor)
                    End If
                Next
            Next

        Catch
            Err.Clear()
        End Try
    End Sub

    '指定した範囲のグリッドのセルの背景色をセットする
    Friend Sub SetGridBackColorOLE(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal oleColor As Integer)
        ' Same conversion path as the fore-colour OLE overload, but ends in an "_BC:" token.
        Call SetGridBackColor(grid, r1, c1, r2, c2, ColorTranslator.FromOle(oleColor))
    End Sub

    Friend Sub SetGridBackColorOLE(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal oleColor As Integer)
        Call SetGridBackColor(grid, r1, c1, r1, c1, ColorTranslator.FromOle(oleColor))
    End Sub

    ''' <summary>
    ''' Back-colour counterpart of SetGridForeColor; here the per-cell loop sits inside a Try, so a
    ''' failure stops the remaining cells silently.
    ''' </summary>
    Friend Sub SetGridBackColor(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal systemColor As Color)
        Dim r, c, dmy As Integer

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        Try
            For r = r1 To r2
                For c = c1 To c2
                    ' In SortStyleName the BC: token shares slot 0 with LEVEL1 to LEVEL4 and
                    ' NIDAN. Because the new token is placed first, setting a back colour
                    ' displaces any level token the cell had, and the reverse holds too.
                    Call SetGridStyle(grid, r, c, "_BC:" & ColorTranslator.ToOle(systemColor))
                Next
            Next

        Catch
            Err.Clear()
        End Try
    End Sub

    Friend Sub SetGridBackColor(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal systemColor As Color)
        Call SetGridBackColor(grid, r1, c1, r1, c1, systemColor)
    End Sub

    ''' <summary>
    ''' Back-colour counterpart of SetGridForeColorClear. It clears the BackColor element on the
    ''' shared named style and has the same effect on every cell using that style.
    ''' </summary>
    Friend Sub SetGridBackColorClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
        Dim cr As C1.Win.C1FlexGrid.CellRange
        Dim r, c, dmy As Integer

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        Try
            For r = r1 To r2
                For c = c1 To c2
                    cr = grid.GetCellRange(r, c)
                    If Not cr.Style Is Nothing Then
                        cr.Style.Clear(Global.C1.Win.C1FlexGrid.StyleElementFlags.BackColor)
                    End If
                Next
            Next

        Catch
            Err.Clear()
        End Try
    End Sub

    Friend Sub SetGridBackColorClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer)
        Call SetGridBackColorClear(grid, r1, c1, r1, c1)
    End Sub

    '指定した範囲のグリッドのセルの数値をセットする
    Friend Sub SetGridNumeric(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal c As Decimal)
        Dim r, cl, dmy As Integer

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        For r = r1 To r2
            For cl = c1 To c2
                grid.Item(r, cl) = c
            Next
        Next
    End Sub


    '指定した範囲のグリッドのデータタイプをセットする
    Friend Sub SetGridDataType(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal sType As String)
        Dim r, c, dmy As Integer

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        Try
            For r = r1 To r2
                For c = c1 To c2
                    Call SetGridStyle(grid, r, c, "_TYPE:" & sType)
                Next
            Next

        Catch
            Err.Clear()
        End Try
    End Sub

    Friend Sub SetGridDataType(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal sType As String)
        Call SetGridDataType(grid, r1, c1, r1, c1, sType)
    End Sub


    '指定した範囲のグリッドのセルの文字列をセットする
    Friend Sub SetGridText(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal s As String)
        Dim r, c, dmy As Integer

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        For r = r1 To r2
            For c = c1 To c2
                grid.Item(r, c) = s
            Next
        Next
    End Sub


    '指定した範囲のグリッドの文字のセット位置をセットする
    Friend Sub SetGridTextAlign(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal textAlignValue As C1.Win.C1FlexGrid.TextAlignEnum)
        SetGridTextAlign(grid, r1, c1, r1, c1, textAlignValue)
    End Sub

    ''' <summary>
    ''' Translates the enum into the two-letter code that MakeGridStyle reads back after "TA:". The
    ''' two tables must list the same codes, because a code MakeGridStyle doesn't know leaves
    ''' TextAlign unset.
    ''' </summary>
    Friend Sub SetGridTextAlign(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal textAlignValue As C1.Win.C1FlexGrid.TextAlignEnum)
        Dim sVal As String = ""
        Dim r, c, dmy As Integer

        Select Case textAlignValue
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
                sVal = "CB"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                sVal = "CC"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                sVal = "CT"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.GeneralBottom
                sVal = "GB"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.GeneralCenter
                sVal = "GC"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop
                sVal = "GT"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                sVal = "LB"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                sVal = "LC"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                sVal = "LT"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
                sVal = "RB"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                sVal = "RC"
            Case Global.C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                sVal = "RT"
            ' An enum value not listed above returns before any cell is touched.
            Case Else
                '何もしない
                Exit Sub
        End Select

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        For r = r1 To r2
            For c = c1 To c2
                ' Alignment goes through the same merge as colours, so it sits in its own slot and
                ' the cell's existing colours are kept.
                Call SetGridStyle(grid, r, c, "_TA:" & sVal)
            Next
        Next
    End Sub

    '指定した範囲のグリッドの文字の効果をセットする
    Friend Sub SetGridTextEffect(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal textEffectValue As C1.Win.C1FlexGrid.TextEffectEnum)
        Call SetGridTextEffect(grid, r1, c1, r1, c1, textEffectValue)
    End Sub

    ''' <summary>
    ''' Only Flat, Inset and Raised are mapped; MakeGridStyle reads the whole text after "TE:", not
    ''' just two characters, to match these words.
    ''' </summary>
    Friend Sub SetGridTextEffect(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal textEffectValue As C1.Win.C1FlexGrid.TextEffectEnum)
        Dim sVal As String = ""
        Dim r, c, dmy As Integer

        Select Case textEffectValue
            Case Global.C1.Win.C1FlexGrid.TextEffectEnum.Flat
                sVal = "FLAT"
            Case Global.C1.Win.C1FlexGrid.TextEffectEnum.Inset
                sVal = "INSET"
            Case Global.C1.Win.C1FlexGrid.TextEffectEnum.Raised
                sVal = "RAISED"
            ' Other TextEffectEnum values leave the cells untouched.
            Case Else
                '何もしない
                Exit Sub
        End Select

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        For r = r1 To r2
            For c = c1 To c2
                ' Text effect occupies its own slot in SortStyleName, so a newer effect replaces
                ' the older one while colours and alignment stay.
                Call SetGridStyle(grid, r, c, "_TE:" & sVal)
            Next
        Next
    End Sub


    '指定した範囲のグリッドのイメージのセット位置をセットする
    Friend Sub SetGridImageAlign(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal ImageAlignValue As C1.Win.C1FlexGrid.ImageAlignEnum)
        SetGridImageAlign(grid, r1, c1, r1, c1, ImageAlignValue)
    End Sub

    ''' <summary>
    ''' Image alignment uses the nine position codes that MakeGridStyle parses after "IA:". Other
    ''' ImageAlignEnum members are not mapped and return early.
    ''' </summary>
    Friend Sub SetGridImageAlign(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal ImageAlignValue As C1.Win.C1FlexGrid.ImageAlignEnum)
        Dim sVal As String = ""
        Dim r, c, dmy As Integer

        Select Case ImageAlignValue
            Case Global.C1.Win.C1FlexGrid.ImageAlignEnum.CenterBottom
                sVal = "CB"
            Case Global.C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                sVal = "CC"
            Case Global.C1.Win.C1FlexGrid.ImageAlignEnum.CenterTop
                sVal = "CT"
            Case Global.C1.Win.C1FlexGrid.ImageAlignEnum.LeftBottom
                sVal = "LB"
            Case Global.C1.Win.C1FlexGrid.ImageAlignEnum.LeftCenter
                sVal = "LC"
            Case Global.C1.Win.C1FlexGrid.ImageAlignEnum.LeftTop
                sVal = "LT"
            Case Global.C1.Win.C1FlexGrid.ImageAlignEnum.RightBottom
                sVal = "RB"
            Case Global.C1.Win.C1FlexGrid.ImageAlignEnum.RightCenter
                sVal = "RC"
            Case Global.C1.Win.C1FlexGrid.ImageAlignEnum.RightTop
                sVal = "RT"
            ' Any ImageAlignEnum value outside the nine listed positions exits before the
            ' rectangle is touched.
            Case Else
                '何もしない
                Exit Sub
        End Select

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        Try
            For r = r1 To r2
                For c = c1 To c2
                    Call SetGridStyle(grid, r, c, "_IA:" & sVal)
                Next
            Next

        Catch
            Err.Clear()
        End Try
    End Sub

    '指定した範囲のグリッドのセルのフォントをセットする
    Friend Sub SetGridFont(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, Optional ByVal sFontName As String = "", Optional ByVal wFontSize As Single = -1, Optional ByVal nFontStyle As Integer = -1)
        Call SetGridFont(grid, r1, c1, r1, c1, sFontName, wFontSize, nFontStyle)
    End Sub

    ''' <summary>
    ''' Builds a single Font and assigns it to each cell of the rectangle. An empty name, size -1 or
    ''' style -1 means "take this part from the displayed font of the top-left cell (r1, c1) after
    ''' normalization". For example, SetGridFont(grid, 2, 3, , 12) keeps the name and style of cell
    ''' (2, 3) and sets size 12.
    ''' </summary>
    Friend Sub SetGridFont(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, Optional ByVal sFontName As String = "", Optional ByVal wFontSize As Single = -1, Optional ByVal nFontStyle As Integer = -1)
        Dim r, c, dmy As Integer
        Dim objCR As C1.Win.C1FlexGrid.CellRange
        Dim nFontStyleDst As FontStyle
        Dim objFont As Font

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        objCR = grid.GetCellRange(r1, c1)

        If sFontName = "" Then
            ' StyleDisplay is the style the cell is drawn with, so the defaults come from the font
            ' the cell currently shows, not only from its own style.
            sFontName = objCR.StyleDisplay.Font.Name
        End If
        If wFontSize = -1 Then
            wFontSize = objCR.StyleDisplay.Font.Size
        End If
        If nFontStyle = -1 Then
            nFontStyleDst = objCR.StyleDisplay.Font.Style
        Else
            ' nFontStyle is cast directly, so FontStyle flag combinations pass through; Bold (1)
            ' Or Italic (2) arrives as 3.
            nFontStyleDst = CType(nFontStyle, FontStyle)
        End If

        ' The Font is created once, outside the Try, and the same instance goes to every cell.
        ' Fonts are not encoded in style-name tokens, so they don't take part in SetGridStyle's
        ' merging.
        objFont = New Font(sFontName, wFontSize, nFontStyleDst)
        Try
            For r = r1 To r2
                For c = c1 To c2
                    objCR = grid.GetCellRange(r, c)
                    ' StyleNew is used rather than Style so that a cell with no style of its own
                    ' still gets one to hold the font.
                    objCR.StyleNew.Font = objFont
                Next
            Next
        Catch
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Sets user data through one CellRange spanning the whole block. Unlike the setters above,
    ''' corners are not swapped or clamped; an end of 0 still means the start.
    ''' </summary>
    Friend Sub SetGridUserData(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal sUserData As String)
        Dim objCR As C1.Win.C1FlexGrid.CellRange

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1
        objCR = grid.GetCellRange(r1, c1, r2, c2)
        objCR.UserData = sUserData
    End Sub

    Friend Sub SetGridUserData(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal sUserData As String)
        Call SetGridUserData(grid, r1, c1, r1, c1, sUserData)
    End Sub

    ''' <summary>
    ''' Single-cell form that accepts any object; GetGridCellUserDataObject reads it back unchanged.
    ''' </summary>
    Friend Sub SetGridUserDataObject(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal objUserData As Object)
        Dim objCR As C1.Win.C1FlexGrid.CellRange

        objCR = grid.GetCellRange(r1, c1, r1, c1)
        objCR.UserData = objUserData
    End Sub


    '指定した列のUserDataに指定した文字列がある行番を返す
    Friend Function FindRowUserData(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal strFind As String, ByVal rowStart As Integer, ByVal caseSensitive As Boolean, ByVal fullMatch As Boolean, ByVal wrap As Boolean) As Integer
        Dim r As Integer
        Dim s As String

        ' A negative start is raised to 0, so fixed rows are searched as well.
        If rowStart < 0 Then rowStart = 0
        For r = rowStart To grid.Rows.Count - 1
            ' Each row's UserData is passed through ThatsNull before comparing, so the comparison
            ' works on the String it returns.
            s = ThatsNull(grid.Rows(r).UserData)
            ' Without case sensitivity, both sides are upper-cased with the current culture before
            ' comparing.
            If Not caseSensitive Then
                s = s.ToUpper(Globalization.CultureInfo.CurrentCulture)
                strFind = strFind.ToUpper(Globalization.CultureInfo.CurrentCulture)
            End If
            ' Prefix mode cuts the row text to the length of the search text. Searching "ab"
            ' case-insensitively matches "abc", which becomes "ABC" and then "AB". Row text
            ' shorter than the search text never matches.
            If Not fullMatch Then
                If s.Length > strFind.Length Then
                    s = Microsoft.VisualBasic.Left(s, strFind.Length)
                End If
            End If
            If s = strFind Then
                Exit For
            End If
        Next r
        ' When no row matches, the For loop leaves r at Rows.Count, which becomes -1. A rowStart
        ' already past the last row also gives -1, since the loop never runs.
        If r > grid.Rows.Count - 1 Then r = -1
        FindRowUserData = r
    End Function


    ''' <summary>
    ''' Assigns the same AllowMerging flag to every column, fixed ones included; a collection of
    ''' Nothing is ignored. The SetGridAll helpers that follow use the same pattern for one property
    ''' each.
    ''' </summary>
    Friend Sub SetGridAllColAllowMerging(ByVal colCollection As C1.Win.C1FlexGrid.ColumnCollection, ByVal bColAllowMerging As Boolean)
        Dim c As Integer

        If colCollection Is Nothing Then Return

        With colCollection
            For c = 0 To .Count - 1
                .Item(c).AllowMerging = bColAllowMerging
            Next
        End With
    End Sub

    Friend Sub SetGridAllColSort(ByVal colCollection As C1.Win.C1FlexGrid.ColumnCollection, ByVal nSort As C1.Win.C1FlexGrid.SortFlags)
        Dim c As Integer

        If colCollection Is Nothing Then Return

        With colCollection
            For c = 0 To .Count - 1
                .Item(c).Sort = nSort
            Next
        End With
    End Sub

    Friend Sub SetGridAllColTextAlignFixed(ByVal colCollection As C1.Win.C1FlexGrid.ColumnCollection, ByVal nTextAlignFixed As C1.Win.C1FlexGrid.TextAlignEnum)
        Dim c As Integer

        If colCollection Is Nothing Then Return

        With colCollection
            For c = 0 To .Count - 1
                .Item(c).TextAlignFixed = nTextAlignFixed
            Next
        End With
    End Sub

    Friend Sub SetGridAllColTextAlign(ByVal colCollection As C1.Win.C1FlexGrid.ColumnCollection, ByVal nTextAlign As C1.Win.C1FlexGrid.TextAlignEnum)
        Dim c As Integer

        If colCollection Is Nothing Then Return

        With colCollection
            For c = 0 To .Count - 1
                .Item(c).TextAlign = nTextAlign
            Next
        End With
    End Sub

    ''' <summary>
    ''' Every column, fixed columns included, receives the same width, so header columns are resized
    ''' too.
    ''' </summary>
    Friend Sub SetGridAllColWidth(ByVal colCollection As C1.Win.C1FlexGrid.ColumnCollection, ByVal lColWidth As Integer)
        Dim c As Integer

        If colCollection Is Nothing Then Return

        With colCollection
            For c = 0 To .Count - 1
                .Item(c).Width = lColWidth
            Next
        End With
    End Sub

    Friend Sub SetGridAllColVisible(ByVal colCollection As C1.Win.C1FlexGrid.ColumnCollection, ByVal bColVisible As Boolean)
        Dim c As Integer

        If colCollection Is Nothing Then Exit Sub

        With colCollection
            For c = 0 To .Count - 1
                .Item(c).Visible = bColVisible
            Next
        End With
    End Sub

    ''' <summary>
    ''' Row counterpart of the column merging helper; every row, including fixed rows, receives the
    ''' flag.
    ''' </summary>
    Friend Sub SetGridAllRowAllowMerging(ByVal rowCollection As C1.Win.C1FlexGrid.RowCollection, ByVal bRowAllowMerging As Boolean)
        Dim c As Integer

        If rowCollection Is Nothing Then Return

        With rowCollection
            For c = 0 To .Count - 1
                .Item(c).AllowMerging = bRowAllowMerging
            Next
        End With
    End Sub

    ''' <summary>
    ''' Gives every row the same Height. SetGridAllRowHeightAuto uses it to spread one computed
    ''' height over all rows.
    ''' </summary>
    Friend Sub SetGridAllRowHeight(ByVal rowCollection As C1.Win.C1FlexGrid.RowCollection, ByVal lRowHeight As Integer)
        Dim c As Integer

        If rowCollection Is Nothing Then Return

        With rowCollection
            For c = 0 To .Count - 1
                .Item(c).Height = lRowHeight
            Next
        End With
    End Sub

    ''' <summary>
    ''' Aims to make all rows together fill the client area exactly: it divides the client height
    ''' evenly, accepts whatever height the grid actually displays, and puts the remainder on row 0.
    ''' </summary>
    Friend Sub SetGridAllRowHeightAuto(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid)
        '全行の高さをグリッドの高さに合わせる
        On Error Resume Next
        With grid
            Dim nHeight As Integer
            Dim r As Integer
            Dim nTotalHegith As Integer

            ' With no rows there is nothing to size and the routine only clears errors.
            If .Rows.Count > 0 Then
                'Gridの高さを行数で割る
                nHeight = CInt(Int(.ClientSize.Height / .Rows.Count))

                '1行目にその高さを設定
                .Rows(0).Height = nHeight

                'セットに失敗した場合、高さを減らして再度セットする
                If .Rows(0).HeightDisplay > nHeight Then
                    ' Counts the requested height down until the grid reports a displayed height
                    ' no larger than the request. If no value fits, the loop exits with nHeight at
                    ' 0, and that value is then applied to all rows.
                    For nHeight = nHeight To 1 Step -1
                        .Rows(0).Height = nHeight
                        If .Rows(0).HeightDisplay <= nHeight Then
                            Exit For
                        End If
                    Next nHeight
                End If

                '残りの行に同じ高さを設定する
                Call SetGridAllRowHeight(.Rows, nHeight)

                '行の合計の高さを計算する
                For r = 0 To .Rows.Count - 1
                    ' HeightDisplay is summed rather than Height, so the remainder is based on
                    ' what the grid actually shows.
                    nTotalHegith += .Rows(r).HeightDisplay
                Next r

                'グリッドの高さと行の合計の高さが一致しない場合、1行目の高さを調整する
                If .ClientSize.Height <> nTotalHegith Then
                    ' With a client height of 100 and 3 rows: Int(33.33) = 33, and the rows total
                    ' 99. Row 0 is raised by 1 to 34 and the rows total 100. Row 0 absorbs the
                    ' whole difference, positive or negative.
                    .Rows(0).Height += .ClientSize.Height - nTotalHegith
                End If
            End If
        End With
        ' Under On Error Resume Next a failing statement is skipped and execution continues. Any
        ' error left over is cleared before returning, so callers never see one.
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Sets IsNode to the same value on every row, fixed rows included; a collection of Nothing is
    ''' ignored.
    ''' </summary>
    Friend Sub SetGridAllRowIsNode(ByVal rowCollection As C1.Win.C1FlexGrid.RowCollection, ByVal bRowIsNode As Boolean)
        Dim c As Integer

        If rowCollection Is Nothing Then Return

        With rowCollection
            For c = 0 To .Count - 1
                .Item(c).IsNode = bRowIsNode
            Next
        End With
    End Sub

    Friend Sub SetGridAllRowVisible(ByVal rowCollection As C1.Win.C1FlexGrid.RowCollection, ByVal bRowVisible As Boolean)
        Dim c As Integer

        If rowCollection Is Nothing Then Exit Sub

        With rowCollection
            For c = 0 To .Count - 1
                .Item(c).Visible = bRowVisible
            Next
        End With
    End Sub


    ''' <summary>
    ''' Negative indexes, and cells with no style of their own, return the Normal style's back
    ''' colour. Otherwise StyleDisplay gives the colour the cell is drawn with. Any exception
    ''' returns SystemColors.Window.
    ''' </summary>
    Friend Function GetGridCellBackColor(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid, ByVal lRow As Integer, ByVal lCol As Integer) As Color
        Dim objStyle As C1.Win.C1FlexGrid.CellRange

        Try
            If lRow < 0 Or lCol < 0 Then
                GetGridCellBackColor = gridTarget.Styles.Normal.BackColor
                Exit Function
            End If

            objStyle = gridTarget.GetCellRange(lRow, lCol)
            If Not objStyle.Style Is Nothing Then
                GetGridCellBackColor = objStyle.StyleDisplay.BackColor
            Else
                GetGridCellBackColor = gridTarget.Styles.Normal.BackColor
            End If
        Catch
            GetGridCellBackColor = SystemColors.Window
            Err.Clear()
        End Try
    End Function

    Friend Function GetGridCellForeColor(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid, ByVal lRow As Integer, ByVal lCol As Integer) As Color
        Dim objStyle As C1.Win.C1FlexGrid.CellRange

        ' Unlike the back-colour getter, both bounds are checked up front, and any out-of-range
        ' index returns SystemColors.ControlText without touching the grid.
        If lRow < 0 Or lRow > gridTarget.Rows.Count - 1 Or lCol < 0 Or lCol > gridTarget.Cols.Count - 1 Then
            GetGridCellForeColor = SystemColors.ControlText
            Exit Function
        End If

        Try
            objStyle = gridTarget.GetCellRange(lRow, lCol)
            If Not objStyle.Style Is Nothing Then
                GetGridCellForeColor = objStyle.StyleDisplay.ForeColor
            Else
                GetGridCellForeColor = gridTarget.Styles.Normal.ForeColor
            End If
        Catch
            GetGridCellForeColor = SystemColors.ControlText
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' The result is whatever ThatsNull returns for the cell's UserData. An exception, for example
    ''' from an invalid index, gives an empty string.
    ''' </summary>
    Friend Function GetGridCellUserData(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal lRow As Integer, ByVal lCol As Integer) As String
        GetGridCellUserData = ""
        Try
            GetGridCellUserData = ThatsNull(grid.GetCellRange(lRow, lCol).UserData)
        Catch
            GetGridCellUserData = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw UserData object, or Nothing if reading it fails.
    ''' </summary>
    Friend Function GetGridCellUserDataObject(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal lRow As Integer, ByVal lCol As Integer) As Object
        GetGridCellUserDataObject = Nothing
        Try
            GetGridCellUserDataObject = grid.GetCellRange(lRow, lCol).UserData
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Border thickness on one side: BorderStyle None gives 0, Fixed3D gives 2, and every other
    ''' style gives 1. The total-size functions below add it twice, once per edge.
    ''' </summary>
    Friend Function GetGridEdgeWidth(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid) As Integer
        On Error Resume Next


        Select Case gridTarget.BorderStyle

            Case C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
                Return 0

            Case C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
                Return 2

        End Select
        Return 1
    End Function


    ''' <summary>
    ''' Same mapping as GetGridEdgeWidth, used for the top and bottom edges.
    ''' </summary>
    Friend Function GetGridEdgeHeight(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid) As Integer
        On Error Resume Next

        Select Case gridTarget.BorderStyle

            Case C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
                Return 0

            Case C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
                Return 2

        End Select
        Return 1
    End Function


    ''' <summary>
    ''' Adds the displayed heights of visible rows plus both borders. Three visible rows of 20 with
    ''' a Fixed3D border give 60 + 2 × 2 = 64. The function name itself is the running total,
    ''' starting at 0.
    ''' </summary>
    Friend Function GetGridHeight(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid) As Integer
        On Error Resume Next
        Dim r As Integer

        With gridTarget
            For r = 0 To .Rows.Count - 1
                If .Rows.Item(r).Visible Then
                    GetGridHeight += .Rows.Item(r).HeightDisplay
                End If
            Next r
        End With

        GetGridHeight = GetGridHeight + GetGridEdgeHeight(gridTarget) * 2

    End Function

    ''' <summary>
    ''' Width counterpart of GetGridHeight: visible columns' WidthDisplay plus twice the edge width,
    ''' so hidden columns add nothing.
    ''' </summary>
    Friend Function GetGridTotalColWidth(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid) As Integer
        On Error Resume Next
        Dim c As Integer

        With gridTarget
            For c = 0 To .Cols.Count - 1
                If .Cols.Item(c).Visible Then
                    GetGridTotalColWidth += .Cols.Item(c).WidthDisplay
                End If
            Next c
        End With

        GetGridTotalColWidth = GetGridTotalColWidth + GetGridEdgeWidth(gridTarget) * 2

    End Function

    '指定された罫線をグリッドのセルに罫線を描画する
    Friend Sub DrawGridLine(ByVal gridTarget As C1.Win.C1FlexGrid.C1FlexGrid, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs, ByVal lineColor As Color, ByVal lineWidthTop As Integer, ByVal lineWidthLeft As Integer, ByVal lineWidthBottom As Integer, ByVal lineWidthRight As Integer)
        ' Meant for an OwnerDrawCell handler. e.DrawCell paints the normal content first so the
        ' lines land on top, and e.Handled tells the grid the cell is already drawn.
        Dim objPen As Pen

        e.DrawCell()
        ' Lines are added only for cells whose row and column lie inside the grid. For any other
        ' cell, the default content is drawn and Handled is still set.
        If e.Col >= 0 And e.Col <= gridTarget.Cols.Count - 1 And e.Row >= 0 And e.Row <= gridTarget.Rows.Count - 1 Then

            ' A width of 0 or less skips that side. Each side gets its own Pen, which is disposed
            ' right after its line.
            If lineWidthTop > 0 Then
                objPen = New Pen(lineColor, lineWidthTop)
                With objPen
                    e.Graphics.DrawLine(objPen, e.Bounds.Left, e.Bounds.Top, e.Bounds.Left + e.Bounds.Width, e.Bounds.Top)
                    .Dispose()
                End With
            End If

            If lineWidthLeft > 0 Then
                objPen = New Pen(lineColor, lineWidthLeft)
                With objPen
                    e.Graphics.DrawLine(objPen, e.Bounds.Left, e.Bounds.Top, e.Bounds.Left, e.Bounds.Top + e.Bounds.Height)
                    .Dispose()
                End With
            End If

            If lineWidthBottom > 0 Then
                objPen = New Pen(lineColor, lineWidthBottom)
                With objPen
                    ' The bottom line is lifted by the pen width to stay inside the cell. With
                    ' Bounds.Top 10, Height 20 and width 2, it runs at y = 28.
                    e.Graphics.DrawLine(objPen, e.Bounds.Left, e.Bounds.Top + e.Bounds.Height - .Width, _
                                                e.Bounds.Left + e.Bounds.Width, e.Bounds.Top + e.Bounds.Height - .Width)
                    .Dispose()
                End With
            End If

            If lineWidthRight > 0 Then
                objPen = New Pen(lineColor, lineWidthRight)
                With objPen
                    ' The right line is moved left by the pen width in the same way. With
                    ' Bounds.Left 50, Width 80 and width 3, it runs at x = 127.
                    e.Graphics.DrawLine(objPen, e.Bounds.Left + e.Bounds.Width - .Width, e.Bounds.Top, _
                                            e.Bounds.Left + e.Bounds.Width - .Width, e.Bounds.Top + e.Bounds.Height)
                    .Dispose()
                End With
            End If

        End If

        e.Handled = True
    End Sub

    '指定した範囲のグリッドのセルのスタイルをセットする
    Friend Sub SetGridStyle(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, ByVal sStyleName As String)
        ' Central style routine behind the colour, alignment, effect and type setters. The
        ' incoming name is a list of "_"-separated tokens. Unless it carries INIT_, each cell's
        ' current style name is appended, the result is reduced by SortStyleName, and the cell
        ' gets the grid style with that combined name, which is built on first use.
        Dim objCs As C1.Win.C1FlexGrid.CellStyle
        Dim objCR As C1.Win.C1FlexGrid.CellRange
        Dim r, c, dmy As Integer
        Dim sStyleNext As String
        Dim bOrigin, bNormal As Boolean

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If (c2 - c1 + 1) > 1 Then
            For c = c1 To c2
                If Not grid.Cols.Item(c).Visible Then
                End If
            Next
        End If

        ' Upper-casing makes the tokens match the upper-case keys in SortStyleName and
        ' MakeGridStyle, and grid style names created here are therefore upper-case.
        sStyleName = sStyleName.ToUpper(Globalization.CultureInfo.CurrentCulture)

        '_INIT_スタイル名は、進行性を持たない、そのスタイルそのものを付ける。
        If sStyleName.ToUpper(Globalization.CultureInfo.CurrentCulture).IndexOf("INIT_") > -1 Then
            ' With INIT_, the marker is removed wherever it appears. The cell's previous style is
            ' then replaced rather than merged, and the name is used unsorted; for example,
            ' "_INIT_BC:255" produces a style named "_BC:255".
            bOrigin = True
            sStyleName = Replace(sStyleName, "INIT_", "")
        End If

        '_BnormalスタイルはあらゆるNormalスタイルに上書きする
        If sStyleName.ToUpper(Globalization.CultureInfo.CurrentCulture).IndexOf("NORMAL_") > -1 Then
            ' With NORMAL_, SortStyleName pre-fills slots 0 and 1. Every level, BC:, RED and FC:
            ' token is then dropped from the merged name, while alignment, type, effect and image
            ' tokens remain.
            bNormal = True
            sStyleName = Replace(sStyleName, "NORMAL_", "")
        End If

        sStyleNext = sStyleName

        Try
            For r = r1 To r2
                For c = c1 To c2

                    ' Resets to the requested tokens for each cell, because the previous cell
                    ' appended its own style name.
                    sStyleName = sStyleNext

                    objCR = grid.GetCellRange(r, c)

                    If Not bOrigin Then
                        If Not objCR.Style Is Nothing Then
                            'セルにスタイルが設定済みならば、進行性をもたせる
                            sStyleName = sStyleName & "_" & GetStyleName(objCR.Style)
                        End If
                        ' Suppose a cell styled "BC:255" receives "_FC:0". The merged text
                        ' "_FC:0_BC:255" is sorted to "BC:255_FC:0". The new token always comes
                        ' first, so a later "_BC:65280" on that cell gives "BC:65280_FC:0": the
                        ' newest value in a slot wins.
                        sStyleName = SortStyleName(sStyleName, bNormal, grid)
                    End If

                    ' Styles are looked up by the combined name and built only when missing, so
                    ' every cell with the same combination shares one CellStyle object.
                    objCs = grid.Styles.Item(sStyleName)
                    If objCs Is Nothing Then
                        objCs = MakeGridStyle(grid, sStyleName)
                    End If
                    objCR.Style = grid.Styles.Item(sStyleName)
                Next c
            Next r

        Catch
            ' An exception stops the remaining cells and is discarded; cells already styled keep
            ' their new style.
            Err.Clear()
        End Try
    End Sub

    '指定した範囲のグリッドのセルのスタイルをセットする
    Friend Sub SetGridStyle(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal sStyleName As String)
        Call SetGridStyle(grid, r1, c1, r1, c1, sStyleName)
    End Sub

    '指定した範囲のグリッドのセルのスタイルをクリアする
    Friend Sub SetGridStyleClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
        Dim cr As C1.Win.C1FlexGrid.CellRange
        Dim r, c, dmy As Integer

        If r2 = 0 Then r2 = r1
        If c2 = 0 Then c2 = c1

        If r1 > r2 Then
            dmy = r1
            r1 = r2
            r2 = dmy
            If r2 > grid.Rows.Count - 1 Then r2 = grid.Rows.Count - 1
        End If
        If c1 > c2 Then
            dmy = c1
            c1 = c2
            c2 = dmy
            If c2 > grid.Cols.Count - 1 Then c2 = grid.Cols.Count - 1
        End If

        If r1 > grid.Rows.Count - 1 Then Exit Sub
        If c1 > grid.Cols.Count - 1 Then Exit Sub

        Try
            For r = r1 To r2
                For c = c1 To c2
                    cr = grid.GetCellRange(r, c)
                    If Not cr.Style Is Nothing Then
                        cr.Style.Clear()
                    End If
                Next
            Next

        Catch
            Err.Clear()
        End Try
    End Sub

    '指定した範囲のグリッドのセルのスタイルをクリアする
    Friend Sub SetGridStyleClear(ByRef grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer)
        Call SetGridStyleClear(grid, r1, c1, r1, c1)
    End Sub

    '指定されたスタイル名のスタイルを作る
    Private Function MakeGridStyle(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid, ByVal sStyleName As String) As C1.Win.C1FlexGrid.CellStyle
        Dim c, d As Integer
        Dim objCsRet As C1.Win.C1FlexGrid.CellStyle
        Dim strTmp(), strStyleTmp As String

        objCsRet = Nothing
        ' The first existing style whose name matches ignoring case is removed before Add. Only
        ' that first match is removed.
        For d = 0 To gridTarget.Styles.Count - 1
            If gridTarget.Styles.Item(d).Name.ToUpper(Globalization.CultureInfo.CurrentCulture) = sStyleName.ToUpper(Globalization.CultureInfo.CurrentCulture) Then
                '一度消す
                gridTarget.Styles.Remove(d)
                Exit For
            End If
        Next

        objCsRet = gridTarget.Styles.Add(sStyleName)

        'スタイルを適用
        strTmp = Split(sStyleName, "_")
        For c = 0 To strTmp.Length - 1

            strStyleTmp = strTmp(c).ToUpper(Globalization.CultureInfo.CurrentCulture)

            Select Case strStyleTmp
                Case "NORMAL", ""

                Case Else

                    If Left(strTmp(c), 3) = "FC:" Then
                        ' The text after "FC:" goes through ThatsNullInt and FromOle, reversing
                        ' the ToOle applied by the colour setters.
                        objCsRet.ForeColor = ColorTranslator.FromOle(ThatsNullInt(Mid(strTmp(c), 4)))

                    ElseIf Left(strTmp(c), 3) = "BC:" Then
                        objCsRet.BackColor = ColorTranslator.FromOle(ThatsNullInt(Mid(strTmp(c), 4)))

                    ElseIf Left(strTmp(c), 3) = "TA:" Then
                        Dim nTextAlign As C1.Win.C1FlexGrid.TextAlignEnum

                        ' Only the two characters after "TA:" are read. An unknown code stores -1,
                        ' which is then used to skip setting TextAlign.
                        Select Case Mid(strTmp(c), 4, 2)
                            Case "CB"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
                            Case "CC"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                            Case "CT"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                            Case "GB"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.GeneralBottom
                            Case "GC"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.GeneralCenter
                            Case "GT"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop
                            Case "LB"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                            Case "LC"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                            Case "LT"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                            Case "RB"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
                            Case "RC"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                            Case "RT"
                                nTextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                            Case Else
                                nTextAlign = -1
                        End Select

                        If nTextAlign <> -1 Then
                            objCsRet.TextAlign = nTextAlign
                        End If
                    ElseIf Left(strTmp(c), 5) = "TYPE:" Then
                        Dim sType As String

                        ' Reads up to 100 characters after "TYPE:" and upper-cases them.
                        ' DECIMALCOMMA differs from DECIMAL only by adding the "#,##0"
                        ' thousands-separated format.
                        sType = Mid(strTmp(c), 6, 100).ToUpper(Globalization.CultureInfo.CurrentCulture)
                        Select Case sType
                            Case "DECIMAL"
                                objCsRet.DataType = Type.GetType("System.Decimal")
                            Case "DECIMALCOMMA"
                                objCsRet.DataType = Type.GetType("System.Decimal")
                                objCsRet.Format = "#,##0"
                        End Select

                    ElseIf Left(strTmp(c), 3) = "TE:" Then
                        Dim nTextEffect As C1.Win.C1FlexGrid.TextEffectEnum

                        ' The whole remainder after "TE:" is compared, so "FLATX" is not read as
                        ' FLAT.
                        Select Case Mid(strTmp(c), 4)
                            Case "FLAT"
                                nTextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Flat
                            Case "INSET"
                                nTextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Inset
                            Case "RAISED"
                                nTextEffect = C1.Win.C1FlexGrid.TextEffectEnum.Raised
                            Case Else
                                nTextEffect = -1
                        End Select

                        If nTextEffect <> -1 Then
                            objCsRet.TextEffect = nTextEffect
                        End If
                    ElseIf Left(strTmp(c), 3) = "IA:" Then
                        Dim nImageAlign As C1.Win.C1FlexGrid.ImageAlignEnum

                        ' Same two-character read as TA:, but only the nine image positions are
                        ' known.
                        Select Case Mid(strTmp(c), 4, 2)
                            Case "CB"
                                nImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterBottom
                            Case "CC"
                                nImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterCenter
                            Case "CT"
                                nImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.CenterTop
                            Case "LB"
                                nImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.LeftBottom
                            Case "LC"
                                nImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.LeftCenter
                            Case "LT"
                                nImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.LeftTop
                            Case "RB"
                                nImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.RightBottom
                            Case "RC"
                                nImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.RightCenter
                            Case "RT"
                                nImageAlign = C1.Win.C1FlexGrid.ImageAlignEnum.RightTop
                            Case Else
                                nImageAlign = -1
                        End Select

                        If nImageAlign <> -1 Then
                            objCsRet.ImageAlign = nImageAlign
                        End If
                    Else
                        '何もしない
                    End If

            End Select
        Next c

        Return objCsRet
    End Function

    ''' <summary>
    ''' Reduces a merged token list to at most one token per slot, then rewrites it in a fixed key
    ''' order. The first pass keeps the first token found for each slot and drops anything that
    ''' matches no key. The second pass orders the kept tokens by key and joins them with "_",
    ''' without a leading or trailing underscore.
    ''' </summary>
    Private Function SortStyleName(ByVal sStyleName As String, ByVal bNormal As Boolean, ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid) As String
        Dim cnt, grp As Integer
        Dim flg(5) As Boolean
        Dim by_Rtn As Integer
        Dim by_Key As String = ""
        Dim by_Key3 As String = ""
        Dim s() As String
        Dim strTarget() As String


        '順序（Numeric）：
        '   1.階層レベルスタイル（LEVEL1-LEVEL4, NIDAN）
        '   2.背景色スタイル（BC）
        '   3.前景色スタイル（FC）
        '   4.テキスト揃えスタイル（TA）
        '   5.タイプスタイル（TYPE）
        '   6.テキスト効果スタイル（TE）
        '   7.イメージ揃えスタイル（IA）

        strTarget = Split(sStyleName, "_")
        flg(0) = False
        flg(1) = False
        flg(2) = False
        flg(3) = False
        flg(4) = False
        flg(5) = False

        ' In NORMAL_ mode, slots 0 and 1 start out filled, so level, BC:, RED and FC: tokens are
        ' never kept.
        If bNormal Then
            flg(0) = True
            flg(1) = True
        End If

        For cnt = 0 To strTarget.Length - 1

            ' Tries the keys in order, each with the slot (by_Rtn) it fills. Slot 0 is shared by
            ' LEVEL1 to LEVEL4, NIDAN and BC:, slot 1 by RED and FC:, and TA:, TYPE:, TE: and IA:
            ' have slots 2 to 5. The loop stops after key 11.
            For grp = 0 To 100
                Select Case grp
                    Case 0
                        by_Key = "LEVEL1"
                        by_Rtn = 0
                    Case 1
                        by_Key = "LEVEL2"
                        by_Rtn = 0
                    Case 2
                        by_Key = "LEVEL3"
                        by_Rtn = 0
                    Case 3
                        by_Key = "LEVEL4"
                        by_Rtn = 0
                    Case 4
                        by_Key = "NIDAN"
                        by_Rtn = 0
                    Case 5
                        by_Key = "BC:"
                        by_Rtn = 0
                    Case 6
                        by_Key = "RED"
                        by_Rtn = 1
                    Case 7
                        by_Key = "FC:"
                        by_Rtn = 1
                    Case 8
                        by_Key = "TA:"
                        by_Rtn = 2
                    Case 9
                        by_Key = "TYPE:"
                        by_Rtn = 3
                    Case 10
                        by_Key = "TE:"
                        by_Rtn = 4
                    Case 11
                        by_Key = "IA:"
                        by_Rtn = 5
                    Case Else
                        Exit For
                End Select

                ' Once a slot is filled, later tokens for that slot match nothing and are dropped.
                ' Since SetGridStyle puts the new token before the cell's old name, the newest
                ' value is the one kept.
                If Not flg(by_Rtn) Then

                    ' Exact matches handle bare keywords such as "NIDAN" or "RED".
                    If strTarget(cnt).ToUpper(Globalization.CultureInfo.CurrentCulture) = by_Key Then
                        by_Key3 = by_Key3 & "_" & by_Key
                        flg(by_Rtn) = True
                        Exit For
                    End If

                    ' For prefix matches, a value of NORMAL is replaced with a real colour.
                    ' "BC:NORMAL" becomes "BC:" plus the OLE value of Styles.Alternate.BackColor,
                    ' and "FC:NORMAL" becomes "FC:" plus that of Styles.Normal.ForeColor. Any
                    ' slot-0 key followed by NORMAL becomes BC:, and any slot-1 key followed by
                    ' NORMAL becomes FC:.
                    If Left(strTarget(cnt).ToUpper(Globalization.CultureInfo.CurrentCulture), by_Key.Length) = by_Key Then
                        If strTarget(cnt).ToUpper(Globalization.CultureInfo.CurrentCulture).Substring(by_Key.Length) = "NORMAL" Then
                            Select Case by_Rtn
                                Case 0
                                    strTarget(cnt) = "BC:" & ColorTranslator.ToOle(gridTarget.Styles.Alternate.BackColor)
                                Case 1
                                    strTarget(cnt) = "FC:" & ColorTranslator.ToOle(gridTarget.Styles.Normal.ForeColor)
                            End Select
                        End If
                        by_Key3 = by_Key3 & "_" & strTarget(cnt).ToUpper(Globalization.CultureInfo.CurrentCulture)
                        flg(by_Rtn) = True
                        Exit For
                    End If
                End If
            Next grp
        Next cnt

        ' by_Key3 starts with "_", so the split yields an empty first entry, which matches no key
        ' and vanishes in the rebuild.
        s = Split(by_Key3, "_")

        by_Key3 = ""
        ' Rebuilds the name in key order: LEVEL1 to LEVEL4, NIDAN, BC:, RED, FC:, TA:, TYPE:, TE:,
        ' IA:. For example, "_FC:0_BC:255" becomes "BC:255_FC:0", so the same combination always
        ' gets the same style name.
        For grp = 0 To 100
            Select Case grp
                Case 0
                    by_Key = "LEVEL1"
                Case 1
                    by_Key = "LEVEL2"
                Case 2
                    by_Key = "LEVEL3"
                Case 3
                    by_Key = "LEVEL4"
                Case 4
                    by_Key = "NIDAN"
                Case 5
                    by_Key = "BC:"
                Case 6
                    by_Key = "RED"
                Case 7
                    by_Key = "FC:"
                Case 8
                    by_Key = "TA:"
                Case 9
                    by_Key = "TYPE:"
                Case 10
                    by_Key = "TE:"
                Case 11
                    by_Key = "IA:"
                Case Else
                    Exit For
            End Select
            For cnt = 0 To s.Length - 1
                If s(cnt).ToUpper(Globalization.CultureInfo.CurrentCulture) = by_Key Then
                    by_Key3 = by_Key3 & s(cnt) & "_"
                    Exit For
                ElseIf s(cnt).Length > by_Key.Length Then
                    If Left(s(cnt).ToUpper(Globalization.CultureInfo.CurrentCulture), by_Key.Length) = by_Key Then
                        by_Key3 = by_Key3 & s(cnt).ToUpper(Globalization.CultureInfo.CurrentCulture) & "_"
                        Exit For
                    End If
                End If
            Next
        Next grp

        If by_Key3.Length > 0 Then
            ' Only the trailing "_" is cut. If no token survived, the result stays empty.
            by_Key3 = by_Key3.Substring(0, by_Key3.Length - 1) '最後の"_"を切る
        End If

        Return by_Key3

    End Function

    '指定したセルのスタイル名を返す
    Private Function GetStyleName(ByVal cs As C1.Win.C1FlexGrid.CellStyle) As String

        ' A missing style yields an empty string.
        If cs Is Nothing Then GetStyleName = "" : Exit Function
        GetStyleName = cs.Name

    End Function

    ''' <summary>
    ''' Compares the summed HeightDisplay of every row in the collection with the control's outer
    ''' Height, and returns True when the rows are taller. The grid's Visible flag doesn't change
    ''' how the result is computed.
    ''' </summary>
    Friend Function GetGridVerticalScrollBarVisible(ByVal gridTarget As C1.Win.C1FlexGrid.C1FlexGrid) As Boolean
        Dim bRet As Boolean
        Dim nRowsHeight As Integer
        bRet = True
        If gridTarget.Visible Then
            ' 表示中の場合
            For i As Integer = 0 To gridTarget.Rows.Count - 1
                nRowsHeight += gridTarget.Rows(i).HeightDisplay
            Next
            bRet = (gridTarget.Height < nRowsHeight)
        Else
            ' 非表示の場合
            For i As Integer = 0 To gridTarget.Rows.Count - 1
                nRowsHeight += gridTarget.Rows(i).HeightDisplay
            Next
            bRet = (gridTarget.Height < nRowsHeight)
        End If
        GetGridVerticalScrollBarVisible = bRet
    End Function


    Friend Sub SetGridCheckBox(ByVal gridTarget As C1.Win.C1FlexGrid.C1FlexGrid, ByVal row As Integer, ByVal col As Integer, ByVal c As C1.Win.C1FlexGrid.CheckEnum)
        ' Sets the checkbox state of one cell. Under On Error Resume Next, an invalid position or
        ' grid is skipped, and any error is cleared before returning.
        On Error Resume Next
        Dim cr As C1.Win.C1FlexGrid.CellRange
        cr = gridTarget.GetCellRange(row, col)
        cr.Checkbox = c
        If Err.Number <> 0 Then Err.Clear()
    End Sub

End Module
