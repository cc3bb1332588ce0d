Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System.Data.SQLite

Partial Module mdlSankaku

    ''' <summary>
    ''' Reads the header section of the open file number 1 one field at a time with Input, in a
    ''' fixed order that must match how the file was written; each read moves the file position, so
    ''' adding, removing or reordering any Input call shifts every later field into the wrong
    ''' variable.
    ''' </summary>
    Private Sub FileLoadHeaderFile()
        ' Any failing read or conversion is skipped and the next line runs, so a short or
        ' malformed file leaves later variables unchanged or partly filled instead of stopping the
        ' load.
        On Error Resume Next

        Dim tempString As String = ""

        ' ReDim Preserve ensures index 2 exists before Input writes into it, while keeping any
        ' values already held at indices 0 and 1.
        ReDim Preserve sankakuCount(2)
        ReDim Preserve henCount(2)

        Input(1, sankakuCount(2))
        Input(1, henCount(2))
        Input(1, titleCount)
        Input(1, tempString)
        ' The print status is read as text first, then passed through ThatsNullInt and
        ' ConvertPrintStatus, rather than read straight into gePrintStatus.
        gePrintStatus = ConvertPrintStatus(ThatsNullInt(tempString))

        Input(1, Hyouki)
        LetSettingHyoukiToNew(Hyouki)
        Input(1, previewViewScale)
        Input(1, tempString)

        ' The line width is always set to 0.25 mm here, whatever the file holds; the pixel width
        ' is that value divided by gwConvertPixelToMm, so a ratio of 0.125 gives 2.
        gwLineWidthMM = 0.25D
        gwLineWidth = CSng(gwLineWidthMM / gwConvertPixelToMm)

        Input(1, gsSankakuNameKakko)


        ' Five fields are read only to keep the file position aligned and are then discarded.
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)

        ' titleCount must already have been read, because it sizes statusTitle; the table and
        ' drawing status arrays get one used entry, index 1.
        RedimObjectStatusClass(statusTitle, titleCount, False)
        RedimObjectStatusClass(statusHyou, 1, False)
        RedimObjectStatusClass(statusZumen, 1, False)

        Input(1, statusZumen(1).X)
        Input(1, statusZumen(1).Y)
        Input(1, statusZumen(1).Sonota)
        Input(1, statusZumen(1).FontBold)
        Input(1, statusZumen(1).IroOuter)
        Input(1, statusZumen(1).FontItalic)
        Input(1, statusZumen(1).FontName)
        Input(1, statusZumen(1).FontSize)
        Input(1, statusZumen(1).FontStrikethrough)
        Input(1, statusZumen(1).FontUnderline)
        Input(1, statusZumen(1).FontColor)
        Input(1, statusZumen(1).Angle)
        Input(1, statusZumen(1).IroInner)
        Input(1, statusZumen(1).IroStyle)
        Input(1, statusZumen(1).HyoujiSettei)

        Input(1, statusHyou(1).X)
        Input(1, statusHyou(1).Y)
        Input(1, statusHyou(1).Sonota)
        Input(1, statusHyou(1).FontBold)
        ' This table record has the same 15-field layout as the drawing record, but the slot that
        ' holds IroOuter there is discarded here, and FromNum takes the IroInner slot.
        Input(1, tempString)
        Input(1, statusHyou(1).FontItalic)
        Input(1, statusHyou(1).FontName)
        Input(1, statusHyou(1).FontSize)
        Input(1, statusHyou(1).FontStrikethrough)
        Input(1, statusHyou(1).FontUnderline)
        Input(1, statusHyou(1).FontColor)
        Input(1, statusHyou(1).Angle)
        Input(1, statusHyou(1).FromNum)
        Input(1, statusHyou(1).HyoujiSettei)
        Input(1, tempString)

        ' statusEtc is not resized here, so it must already have at least index 4; each of its
        ' four records takes 15 fields.
        For i As Integer = 1 To 4
            Input(1, statusEtc(i).X)
            Input(1, statusEtc(i).Y)
            Input(1, statusEtc(i).Sonota)
            Input(1, statusEtc(i).FontBold)
            Input(1, statusEtc(i).IroOuter)
            Input(1, statusEtc(i).FontItalic)
            Input(1, statusEtc(i).FontName)
            Input(1, statusEtc(i).FontSize)
            Input(1, statusEtc(i).FontStrikethrough)
            Input(1, statusEtc(i).FontUnderline)
            Input(1, statusEtc(i).FontColor)
            Input(1, statusEtc(i).Angle)
            Input(1, statusEtc(i).IroInner)
            Input(1, statusEtc(i).HyoujiSettei)
            Input(1, tempString)

            ' Retusu is not stored in the file and is reset to 0 for each entry.
            statusEtc(i).Retusu = 0
        Next

        ' Two records of 15 fields each, 30 fields in all, are skipped.
        For f As Integer = 1 To 2
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
        Next

        ' When titleCount is 0, the loop does not run and no title fields are consumed.
        For i As Integer = 1 To titleCount
            Input(1, statusTitle(i).X)
            Input(1, statusTitle(i).Y)
            Input(1, statusTitle(i).Sonota)
            Input(1, statusTitle(i).FontBold)
            Input(1, tempString)
            Input(1, statusTitle(i).FontItalic)
            Input(1, statusTitle(i).FontName)
            Input(1, statusTitle(i).FontSize)
            Input(1, statusTitle(i).FontStrikethrough)
            Input(1, statusTitle(i).FontUnderline)
            Input(1, statusTitle(i).FontColor)
            Input(1, statusTitle(i).Angle)
            Input(1, statusTitle(i).HyoujiSettei)
            Input(1, tempString)
            Input(1, tempString)
        Next

        ' The arrays only grow, never shrink; for example, a Sankaku length of 5 (indices 0 to 4)
        ' with a count of 7 calls SankakuRedim(7).
        If Sankaku.Length - 1 < sankakuCount(2) Then
            SankakuRedim(sankakuCount(2))
        End If

        If Hen.Length - 1 < henCount(2) Then
            ReDim Preserve Hen(henCount(2))
        End If

        ' Each edge record is 14 fields: five stored values followed by nine discarded ones.
        For iSankakuCnt As Integer = 1 To henCount(2)
            Input(1, Hen(iSankakuCnt).x1)
            Input(1, Hen(iSankakuCnt).y1)
            Input(1, Hen(iSankakuCnt).x2)
            Input(1, Hen(iSankakuCnt).y2)
            Input(1, Hen(iSankakuCnt).Pm)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
            Input(1, tempString)
        Next

        '総括表の設置位置と列幅
        Input(1, HyouPos(1).Col1Left)
        Input(1, HyouPos(1).Col1Text)
        Input(1, HyouPos(1).Col2Left)
        Input(1, HyouPos(1).Col2Text)
        Input(1, HyouPos(1).Col3Left)
        Input(1, HyouPos(1).Col3Text)
        Input(1, HyouPos(1).Col4Left)
        Input(1, HyouPos(1).Col4Text)
        Input(1, HyouPos(1).Col5Left)
        Input(1, HyouPos(1).Col5Text)
        Input(1, HyouPos(1).Col6Left)
        Input(1, HyouPos(1).Col6Text)
        Input(1, HyouPos(1).TotalWidth)
        Input(1, HyouPos(1).RowHeight)

        ' Six skipped fields come before MensekiType and nine come after it.
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, sankakuFile(1).MensekiType)

        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)
        Input(1, tempString)

        ' Item is not resized here, so it must already hold at least Rows entries, indexed from 0.
        Input(1, Hyou(0).Rows)
        For i As Integer = 0 To Hyou(0).Rows - 1
            Input(1, Hyou(0).Item(i).Num)
            Input(1, Hyou(0).Item(i).A)
            Input(1, Hyou(0).Item(i).B)
            Input(1, Hyou(0).Item(i).C)
            Input(1, Hyou(0).Item(i).Total)
            Input(1, Hyou(0).Item(i).Outline)
        Next

        ' Unlike Hyou(0).Rows, this row count is read as text and converted through ThatsNullInt.
        Input(1, tempString)
        HyouKoujyo.Rows = ThatsNullInt(tempString)

        For i As Integer = 0 To HyouKoujyo.Rows - 1
            Input(1, HyouKoujyo.Item(i).Num)
            Input(1, HyouKoujyo.Item(i).A)
            Input(1, HyouKoujyo.Item(i).B)
            Input(1, HyouKoujyo.Item(i).C)
            Input(1, HyouKoujyo.Item(i).Total)
            Input(1, HyouKoujyo.Item(i).Outline)
        Next

        ' Clearing the error leaves no error state for the caller to see after a failed read.
        If Err.Number <> 0 Then Err.Clear()
    End Sub


End Module
