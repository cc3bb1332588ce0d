Option Strict Off
Option Explicit On

Imports C1.C1Excel
Imports System.IO
Imports EldeBex.CommonModule
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing

Partial Module mdlSankaku

    '   変更１（〜）
    Private Function FileLoadVer105(ByRef bChildFile As Boolean) As Boolean

        ' On Error Resume Next lets any failing Input or array access fall through to the next
        ' statement, so a short or malformed file does not stop the load. Fields that fail keep
        ' their previous values, and reading goes on from wherever the stream was left. The error
        ' is cleared at the end and has no effect on the returned value.
        On Error Resume Next

        ' sonomaki1 receives every stored value that this loader does not keep. Each discard read
        ' still uses up one delimited value, which is what keeps the later fields aligned with
        ' their positions in the file.
        Dim sonomaki1 As String = ""
        ' ZumenKazu is read from the header of every file. It only sizes the drawing styles, the
        ' file list and the table styles when sankakuGunCount is 1.
        Dim ZumenKazu As Integer
        Dim i As Integer
        ' LoadOK starts True. It becomes False only when a listed child file cannot be found, or
        ' when its FileLoad call returns False. Read errors in this file never clear it.
        Dim LoadOK As Boolean = True

        ' In the first-group branch, iColumn takes the header value that follows Hyouki. The
        ' later-group branch reads that same position into sonomaki1.
        Dim iColumn As Integer


        '中点が追加された
        ReDim Preserve sankakuCount(sankakuGunCount + 1)
        ' Both count arrays are grown with Preserve, so the slot at sankakuGunCount + 1 exists
        ' before Input writes into it. The totals already stored for earlier groups stay intact.
        ReDim Preserve henCount(sankakuGunCount + 1)

        ' The stream opens with this file's triangle count, its edge count and its title count.
        ' Each is a plain count for this file alone, and the next lines turn the first two into
        ' running totals.
        Input(1, sankakuCount(sankakuGunCount + 1))
        Input(1, henCount(sankakuGunCount + 1))
        Dim iTitleCount As Integer


        ' iTitleCount is kept apart from titleCount. A later group must skip exactly its own
        ' number of title records, whatever the global titleCount holds.
        Input(1, iTitleCount)

        ' This turns the counts just read into running totals, so entry g + 1 covers every group
        ' up to and including this file. Example: sankakuCount(2) read as 5 with sankakuCount(1) =
        ' 12 becomes 17, and this file's triangles go into slots 13 to 17. henCount is accumulated
        ' the same way.
        sankakuCount(sankakuGunCount + 1) += sankakuCount(sankakuGunCount)
        henCount(sankakuGunCount + 1) += henCount(sankakuGunCount)

        ' statusZumen must reach index sankakuGunCount, because the later-group branch reads or
        ' tests statusZumen(sankakuGunCount). It is only grown here, never shrunk.
        If statusZumen.Count - 1 < sankakuGunCount Then RedimObjectStatusClass(statusZumen, sankakuGunCount, False)


        ' When sankakuGunCount is 1, the file's header, label styles, title styles and later its
        ' table layout are applied to the globals. Any other group reads the same layout but
        ' discards nearly all of it. It keeps only ZumenKazu and, under a condition, its own
        ' drawing-label style.
        If sankakuGunCount = 1 Then
            ' titleCount is set only from the first group's file. The title loop below runs on it,
            ' while the other branch loops on iTitleCount.
            titleCount = iTitleCount


            ' statusTitle is grown so that entries 1 to titleCount exist before the title loop
            ' writes into them. A titleCount of 0 leaves that loop empty.
            If statusTitle.Count - 1 < titleCount Then RedimObjectStatusClass(statusTitle, titleCount, False)
            ' statusHyou is brought down to index 1 here. After the triangle and edge data, it is
            ' grown again to one entry per table.
            RedimObjectStatusClass(statusHyou, 1, True)
            Input(1, sonomaki1)

            ' The first header value is read as text, passed through ThatsNullInt and then mapped
            ' by ConvertPrintStatus into gePrintStatus.
            gePrintStatus = ConvertPrintStatus(ThatsNullInt(sonomaki1))
            Input(1, Hyouki)
            ' Hyouki is handed to LetSettingHyoukiToNew as soon as it is read, before any later
            ' value depends on it.
            LetSettingHyoukiToNew(Hyouki)

            Input(1, iColumn)
            ' ZumenKazu sits in the fourth header slot. The other branch relies on this position
            ' when it skips three values and then reads it.
            Input(1, ZumenKazu)
            ' Next come previewViewScale and the line rounding position and method. No separate
            ' area rounding is stored, so the area settings copy the line ones.
            Input(1, previewViewScale)
            Input(1, gnRoundPosLine)
            Input(1, gnRoundMethodLine)
            gnRoundPosArea = gnRoundPosLine
            gnRoundMethodArea = gnRoundMethodLine
            ' Five header slots are read and discarded.
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            ' The line width is not taken from the file. It is fixed at 0.25 mm and then divided
            ' by gwConvertPixelToMm. Example: a ratio of 0.5 gives a width of 0.5, and a ratio of
            ' 0.25 gives 1.
            gwLineWidthMM = 0.25D
            gwLineWidth = CSng(CDbl(gwLineWidthMM) / gwConvertPixelToMm)

            ' gsSankakuNameKakko is the last header value kept. Together with the 25 discards
            ' after it, the header after the three counts is 38 values, which the other branch
            ' skips as 3 values, ZumenKazu and 34 more.
            Input(1, gsSankakuNameKakko)

            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)

            ' From here on, every record occupies 41 values. The drawing-label record is 16 named
            ' fields plus 25 discards, and the triangle, edge, table-position, file and
            ' table-style records below keep the same size. Adding or removing a single read
            ' shifts every field after it.
            With statusZumen(1)
                Input(1, .X)
                Input(1, .Y)
                Input(1, .Sonota)
                Input(1, .FontBold)
                Input(1, .IroOuter)
                Input(1, .FontItalic)
                ' Within a style record, FontName and FontSize sit in the seventh and eighth
                ' slots, and this order is the same in every style record read here.
                Input(1, .FontName)
                Input(1, .FontSize)
                Input(1, .FontStrikethrough)
                Input(1, .FontUnderline)
                Input(1, .FontColor)
                Input(1, .Angle)
                Input(1, .IroInner)
                Input(1, .IroStyle)
                Input(1, .HyoujiSettei)
                Input(1, .Tekiyo)
            End With

            ' These 25 discards pad the statusZumen(1) record out to 41 values.
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)


            ' The table-style record has Retusu in the fifth slot and FromNum in the thirteenth,
            ' where label records hold IroOuter and IroInner. It has no IroStyle, so it is 15
            ' fields plus 26 discards.
            With statusHyou(1)
                Input(1, .X)
                Input(1, .Y)
                Input(1, .Sonota)
                Input(1, .FontBold)
                Input(1, .Retusu)
                Input(1, .FontItalic)
                Input(1, .FontName)
                Input(1, .FontSize)
                Input(1, .FontStrikethrough)
                Input(1, .FontUnderline)
                Input(1, .FontColor)
                Input(1, .Angle)
                Input(1, .FromNum)
                Input(1, .HyoujiSettei)
                Input(1, .Tekiyo)
            End With

            ' These 26 discards pad the statusHyou(1) record out to 41 values.
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)


            ' Four fixed style records follow, statusEtc(1) to statusEtc(4). Each is 15 fields
            ' with no IroStyle slot, plus 26 discards.
            For i = 1 To 4
                With statusEtc(i)
                    Input(1, .X)
                    Input(1, .Y)
                    Input(1, .Sonota)
                    Input(1, .FontBold)
                    Input(1, .IroOuter)
                    Input(1, .FontItalic)
                    Input(1, .FontName)
                    Input(1, .FontSize)
                    Input(1, .FontStrikethrough)
                    Input(1, .FontUnderline)
                    Input(1, .FontColor)
                    Input(1, .Angle)
                    Input(1, .IroInner)
                    Input(1, .HyoujiSettei)
                    Input(1, .Tekiyo)
                End With

                ' Padding for each statusEtc record, bringing it to 41 values.
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
            Next

            ' 82 values, two whole 41-value records, are skipped between the statusEtc records and
            ' the title records.
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            ' There is one 41-value record per title. It keeps 14 fields and is followed by 27
            ' discards.
            For i = 1 To titleCount

                With statusTitle(i)
                    Input(1, .X)
                    Input(1, .Y)
                    Input(1, .Sonota)
                    Input(1, .FontBold)
                    ' The fifth slot, IroOuter in label records, is read and dropped for titles,
                    ' so FontItalic still lines up with the sixth slot.
                    Input(1, sonomaki1)
                    Input(1, .FontItalic)
                    Input(1, .FontName)
                    Input(1, .FontSize)
                    Input(1, .FontStrikethrough)
                    Input(1, .FontUnderline)
                    Input(1, .FontColor)
                    Input(1, .Angle)
                    Input(1, .HyoujiSettei)
                    Input(1, .Tekiyo)
                End With

                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
            Next


        Else

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            If statusHyou.Count - 1 < sankakuGunCount + 2 Then RedimObjectStatusClass(statusHyou, sankakuGunCount + 2, False)

            ' A later group reads the same header layout: three values, ZumenKazu in the fourth
            ' slot, then 34 more. Everything but ZumenKazu is discarded. Just before this,
            ' statusHyou was grown to reach index sankakuGunCount + 2.
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            ' This group's ZumenKazu is read only to keep its place in the stream. The sizing
            ' steps that use ZumenKazu run only for the first group.
            Input(1, ZumenKazu)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            '指定筆について
            With statusZumen(sankakuGunCount)
                ' The group's drawing-label style is taken from this file only when
                ' statusZumen(sankakuGunCount) still has X and Y both 0. An entry that already has
                ' a position is kept, and the file's 41 values are skipped instead.
                If .X = 0 And .Y = 0 Then
                    Input(1, .X)
                    Input(1, .Y)
                    Input(1, .Sonota)
                    Input(1, .FontBold)
                    Input(1, .IroOuter)
                    Input(1, .FontItalic)
                    Input(1, .FontName)
                    Input(1, .FontSize)
                    Input(1, .FontStrikethrough)
                    Input(1, .FontUnderline)
                    Input(1, .FontColor)
                    Input(1, .Angle)
                    Input(1, .IroInner)
                    Input(1, .IroStyle)
                    Input(1, .HyoujiSettei)
                    Input(1, .Tekiyo)
                    ' These 25 discards finish the 41-value label record taken from this file.
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                Else
                    ' This branch consumes the same 41 values as the branch above, so the stream
                    ' stays aligned whichever way the position test goes.
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                End If

            End With

            ' The table-style record is skipped whole, matching statusHyou(1) in the first-group
            ' layout.
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)

            ' The four statusEtc records are skipped as 41 values each.
            For i = 1 To 4
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
            Next

            ' The two-record gap of 82 values is skipped, just as in the first-group layout.
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)

            ' Title records are skipped using this file's own iTitleCount, so its title section is
            ' fully consumed even when the count differs from the first file's titleCount.
            For i = 1 To iTitleCount
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
            Next
        End If


        ' This group's triangles fill the slots from the previous running total + 1 up to the new
        ' total. SankakuRedim is given the new total so that Sankaku reaches that index.
        SankakuRedim(sankakuCount(sankakuGunCount + 1)) 'こいつが不正なパラメーターを返しているのでは？
        ' If this file holds no triangles, the two totals are equal, the range is empty and
        ' reading moves straight on to the edges.
        For i = sankakuCount(sankakuGunCount) + 1 To sankakuCount(sankakuGunCount + 1)
            With Sankaku(i)

                ' Each triangle record is 41 values. It holds Bangou0, three vertex pairs, two
                ' comments, MotoHen, Zure1, Zure2, HyoujiSettei, Aka, AKak, Ao and AOk, four
                ' SMX/SMY pairs, four SLL/SLT/SLA triples, Bangou1 to Bangou3 and one discard.
                Input(1, .Bangou0)
                Input(1, .x1)
                Input(1, .y1)

                Input(1, .x2)
                Input(1, .y2)

                Input(1, .x3)
                Input(1, .y3)


                Input(1, .Comment1)
                Input(1, .Comment2)
                Input(1, .MotoHen)
                Input(1, .Zure1)
                Input(1, .Zure2)
                Input(1, .HyoujiSettei)
                Input(1, .Aka)
                Input(1, .AKak)
                Input(1, .Ao)
                Input(1, .AOk)


                ' The SMX/SMY pairs are stored interleaved by index, 0 to 3, rather than all X
                ' values first.
                Input(1, .SMX(0))
                Input(1, .SMY(0))
                Input(1, .SMX(1))
                Input(1, .SMY(1))
                Input(1, .SMX(2))
                Input(1, .SMY(2))
                Input(1, .SMX(3))
                Input(1, .SMY(3))
                ' SLL, SLT and SLA are stored as a triple for each index from 0 to 3.
                Input(1, .SLL(0))
                Input(1, .SLT(0))
                Input(1, .SLA(0))
                Input(1, .SLL(1))
                Input(1, .SLT(1))
                Input(1, .SLA(1))
                Input(1, .SLL(2))
                Input(1, .SLT(2))
                Input(1, .SLA(2))
                Input(1, .SLL(3))
                Input(1, .SLT(3))
                Input(1, .SLA(3))

                Input(1, .Bangou1)
                Input(1, .Bangou2)
                Input(1, .Bangou3)

                ' This single discard completes the 41-value triangle record.
                Input(1, sonomaki1)

            End With
        Next i

        ' Hen is grown with Preserve, so earlier groups' edges survive. This group's edges go to
        ' the range between the two running totals. Example: a previous total of 30 and a new
        ' total of 38 fill Hen(31) to Hen(38).
        ReDim Preserve Hen(henCount(sankakuGunCount + 1))
        For i = henCount(sankakuGunCount) + 1 To henCount(sankakuGunCount + 1)
            With Hen(i)
                ' An edge keeps its two end points and Pm. The other 36 values of its 41-value
                ' record are discarded.
                Input(1, .x1)
                Input(1, .y1)
                Input(1, .x2)
                Input(1, .y2)
                Input(1, .Pm)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
            End With
        Next

        Dim iHyou As Integer


        ' Table layout, further drawing styles, the file list, the table styles and the table text
        ' exist only in the first group's file. For any other group, the function goes straight to
        ' the error clearing and returns.
        If sankakuGunCount = 1 Then

            '単項というよりもう予備になってる

            Input(1, HyouPos(1).Col1Text)
            ' The first position record fills HyouPos(1) with 13 layout values. It also carries
            ' HyouKazu and iHyou, so it totals 41 values with its discards.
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

            ' HyouKazu decides further down how many table-style records follow, and it feeds
            ' statusHyou(0).Retusu at the end.
            Input(1, HyouKazu)

            Input(1, sonomaki1)
            ' iHyou is the highest HyouPos index. HyouPos is resized to it once this record is
            ' finished.
            Input(1, iHyou)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)
            Input(1, sonomaki1)

            ' Preserve keeps the HyouPos(1) values just read. When iHyou is 1, the loop below is
            ' empty.
            ReDim Preserve HyouPos(iHyou)

            For i = 2 To iHyou
                Input(1, HyouPos(i).Col1Text)
                Input(1, HyouPos(i).Col2Left)
                Input(1, HyouPos(i).Col2Text)
                Input(1, HyouPos(i).Col3Left)
                Input(1, HyouPos(i).Col3Text)
                Input(1, HyouPos(i).Col4Left)

                Input(1, HyouPos(i).Col4Text)
                Input(1, HyouPos(i).Col5Left)
                Input(1, HyouPos(i).Col5Text)
                Input(1, HyouPos(i).Col6Left)
                Input(1, HyouPos(i).Col6Text)

                Input(1, HyouPos(i).TotalWidth)
                Input(1, HyouPos(i).RowHeight)

                ' Each further position record is 13 layout values plus these 28 discards.
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)
                Input(1, sonomaki1)

            Next

            ' statusZumen is resized to ZumenKazu entries. Entry 1 was filled in the header
            ' section, and entries 2 to ZumenKazu are read next.
            RedimObjectStatusClass(statusZumen, ZumenKazu, False)



            ' With ZumenKazu = 1, both this loop and the child-file loop further down do nothing.
            For i = 2 To ZumenKazu


                With statusZumen(i)
                    Input(1, .X)
                    Input(1, .Y)
                    Input(1, .Sonota)
                    Input(1, .FontBold)
                    Input(1, .IroOuter)
                    Input(1, .FontItalic)
                    Input(1, .FontName)
                    Input(1, .FontSize)
                    Input(1, .FontStrikethrough)
                    Input(1, .FontUnderline)
                    Input(1, .FontColor)
                    Input(1, .Angle)
                    Input(1, .IroInner)
                    Input(1, .IroStyle)
                    Input(1, .HyoujiSettei)
                    Input(1, .Tekiyo)

                    ' These 25 discards pad each drawing-label record to 41 values, the same
                    ' layout as statusZumen(1).
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)

                End With


            Next
            '．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．


            '１０項目以降ファイル数を計算

            ReDim Preserve sankakuFile(ZumenKazu + 1)
            ' There is one 41-value record per drawing, including index 1. It holds AutoFileName,
            ' AutoFilePath, MensekiType, NowFileName and NowFilePath, followed by 36 discards.
            ' NowFilePath and NowFileName are what the child loop later uses to locate each file.
            For ZumenCount As Integer = 1 To ZumenKazu
                With sankakuFile(ZumenCount)
                    Input(1, .AutoFileName)
                    Input(1, .AutoFilePath)
                    Input(1, .MensekiType)

                    Input(1, .NowFileName)
                    Input(1, .NowFilePath)

                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)
                    Input(1, sonomaki1)

                End With
            Next


            '．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．
            '                                    ＨＹＯＵ
            '．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．
            viewScale = 0!
            ' viewScale was just set to 0 and becomes 1 only if data remains. In that case it
            ' stays 1 through the table sections and the child-file loads, and it is set back to 0
            ' afterwards.
            If Not EOF(1) Then
                viewScale = 1!
                ' The number of table-style records depends on HyouKazu. Example: HyouKazu = 0
                ' with ZumenKazu = 3 resizes to 5 and reads entries 2 to 5, four records. HyouKazu
                ' = 3 resizes to 4 and reads entries 2 to 4, three records. Entry 1 came from the
                ' header section.
                If HyouKazu = 0 Then
                    RedimObjectStatusClass(statusHyou, ZumenKazu + 2, False)
                    For i = 2 To ZumenKazu + 2
                        With statusHyou(i)
                            Input(1, .X)
                            Input(1, .Y)
                            Input(1, .Sonota)
                            Input(1, .FontBold)
                            Input(1, .Retusu)
                            Input(1, .FontItalic)
                            Input(1, .FontName)
                            Input(1, .FontSize)
                            Input(1, .FontStrikethrough)
                            Input(1, .FontUnderline)
                            Input(1, .FontColor)
                            Input(1, .Angle)
                            Input(1, .FromNum)
                            Input(1, .HyoujiSettei)
                            Input(1, .Tekiyo)


                            ' These 26 discards pad each table-style record to 41 values.
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)

                        End With
                    Next
                Else
                    RedimObjectStatusClass(statusHyou, HyouKazu + 1, False)
                    For i = 2 To HyouKazu + 1
                        With statusHyou(i)
                            Input(1, .X)
                            Input(1, .Y)
                            Input(1, .Sonota)
                            Input(1, .FontBold)
                            Input(1, .Retusu)
                            Input(1, .FontItalic)
                            Input(1, .FontName)
                            Input(1, .FontSize)
                            Input(1, .FontStrikethrough)
                            Input(1, .FontUnderline)
                            Input(1, .FontColor)
                            Input(1, .Angle)
                            Input(1, .FromNum)
                            Input(1, .HyoujiSettei)
                            Input(1, .Tekiyo)


                            ' The padding here is the same as in the HyouKazu = 0 branch, so
                            ' either branch reads whole records.
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)
                            Input(1, sonomaki1)

                        End With
                    Next
                End If


            End If

            Dim intBuff As Integer
            Dim str1, str2, str3, str4, str5, str6 As String


            Dim z As Integer
            Dim iRowBuff As Integer
            Dim iHyouBangou As Integer
            'scanning HyouKazu

            str1 = ""
            str2 = ""
            str3 = ""
            str4 = ""
            str5 = ""
            str6 = ""
            ' Table text is stored as a count of strings followed by the strings themselves, six
            ' per row, and not as 41-value records. The row count is the whole part of intBuff /
            ' 6. Example: intBuff = 18 gives rows 0 to 2.
            Input(1, intBuff)
            For z = 0 To CInt(Int(intBuff / 6)) - 1

                ' The six strings of a row fill Num, A, B, C, Total and Outline in that order.
                Input(1, str1)
                Input(1, str2)
                Input(1, str3)
                Input(1, str4)
                Input(1, str5)
                Input(1, str6)
                '．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．
                '                                   ＨＹＯＵ
                '．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．．
                '-------------------------------------------------------------------------------
                If str2 = "斜辺ａ" Then
                    ' A row whose second column is "斜辺ａ" starts a new table. The table number
                    ' rises by 1, RedimHyouClass prepares its storage and the row index restarts
                    ' at 0. That same row becomes row 0 of the new table.
                    iHyouBangou += 1
                    RedimHyouClass(iHyouBangou, False)
                    iRowBuff = 0
                Else
                    If str2 = "名称" Then
                        ' A row whose second column is "名称" sends this and the following rows to
                        ' HyouSoukatu and restarts the row index at 0.
                        iHyouBangou = -1
                        iRowBuff = 0
                    End If
                End If

                ' Rows go to Hyou(iHyouBangou) only while the table number is above 0. Otherwise
                ' they go to HyouSoukatu, and that includes rows before any marker, while the
                ' number is still 0.
                If iHyouBangou > 0 Then
                    Hyou(iHyouBangou).Rows = iRowBuff + 1
                    Hyou(iHyouBangou).Item(iRowBuff).Num = str1
                    Hyou(iHyouBangou).Item(iRowBuff).A = str2
                    Hyou(iHyouBangou).Item(iRowBuff).B = str3
                    Hyou(iHyouBangou).Item(iRowBuff).C = str4
                    Hyou(iHyouBangou).Item(iRowBuff).Total = str5
                    Hyou(iHyouBangou).Item(iRowBuff).Outline = str6
                Else
                    ' Rows is rewritten on every row, so it ends equal to the number of rows
                    ' stored in that target.
                    HyouSoukatu.Rows = iRowBuff + 1
                    HyouSoukatu.Item(iRowBuff).Num = str1
                    HyouSoukatu.Item(iRowBuff).A = str2
                    HyouSoukatu.Item(iRowBuff).B = str3
                    HyouSoukatu.Item(iRowBuff).C = str4
                    HyouSoukatu.Item(iRowBuff).Total = str5
                    HyouSoukatu.Item(iRowBuff).Outline = str6
                End If
                iRowBuff += 1
            Next z

            ' Each drawing after the first is loaded from its own file through FileLoad. The
            ' stored path and name are tried first, then the same name in the first drawing's
            ' directory. If neither exists, a message names the missing file and loading stops.
            If ZumenKazu <> 1 Then
                For i = 2 To ZumenKazu
                    ' File number 1 is closed before every attempt, including the first. The first
                    ' file is therefore no longer open once child loading begins, and whatever a
                    ' previous FileLoad left on number 1 is released.
                    FileClose(1)
                    If File.Exists(sankakuFile(i).NowFilePath & sankakuFile(i).NowFileName) = True Then
                        LoadOK = FileLoad(sankakuFile(i).NowFilePath & sankakuFile(i).NowFileName, True, True, False)
                    Else
                        ' This fallback combines the first entry's NowFilePath with this entry's
                        ' NowFileName, so a set of files moved together into one folder can still
                        ' be found.
                        If File.Exists(sankakuFile(1).NowFilePath & sankakuFile(i).NowFileName) = True Then
                            LoadOK = FileLoad(sankakuFile(1).NowFilePath & sankakuFile(i).NowFileName, True, True, False)
                        Else
                            MsgBox("ファイルが存在しません。以下を確認してください｡" & vbCrLf & sankakuFile(i).NowFilePath & sankakuFile(i).NowFileName & "が見つかりません。" & vbCrLf & "削除された、もしくは移動されたと思われます。", , gsMessageboxTitle)

                            ' A missing file counts as a failure in the same way as a FileLoad
                            ' that returns False.
                            LoadOK = False
                        End If
                    End If

                    ' The first failure ends the loop, so no later drawing is attempted.
                    If LoadOK = False Then
                        Exit For
                    End If
                Next

                If LoadOK = False Then
                    ' bChildFile is only ever cleared here, never set True. A caller sees the
                    ' value it passed in unless a child load failed.
                    bChildFile = False
                End If


            End If
            ' Once the tables and child files are done, viewScale is forced back to 0 whether or
            ' not data remained.
            viewScale = 0!
            ' statusHyou(0).Retusu takes HyouKazu when it is nonzero. Otherwise it takes the
            ' current sankakuGunCount + 1.
            If HyouKazu = 0 Then
                statusHyou(0).Retusu = sankakuGunCount + 1
            Else
                statusHyou(0).Retusu = HyouKazu
            End If

            ' SetHyouNyuryoku runs only after the table text, the table styles and all child files
            ' have been handled.
            SetHyouNyuryoku()
        End If

        ' Any error left by the skipped reads is discarded here, so callers never see it through
        ' Err.
        If Err.Number <> 0 Then
            Err.Clear()
        End If

        ' The result reflects only the child-file step. A file that ends early or holds bad values
        ' still returns True.
        Return LoadOK

    End Function

End Module
