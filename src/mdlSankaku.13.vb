' Fills the triangle area tables (Hyou), the summary table (HyouSoukatu), the per-slot settings in
' statusHyou and the column layouts in HyouPos from the shared triangle arrays. HyouSet works in
' one of two ways. It either makes one table per triangle group, or, when given a column count,
' splits all triangles into equal column tables. It then appends the rows held in HyouKoujyo to
' the summary and, on both paths, ends by calling SoukatuHyouSet to size the summary's columns.
' SetHyouNyuryoku copies extra summary rows back into HyouKoujyo, and ErrorShori logs and shows a
' pending error.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid

Partial Module mdlSankaku

    ''' <summary>
    ''' Rebuilds all table data from the triangle arrays. With Retusu = 0 there is one table per
    ''' group (G = sankakuGunCount): slot G+1 of statusHyou is the summary and slot G+2 is the slot
    ''' after it. Any other Retusu splits all triangles over Retusu - 1 column tables, with the
    ''' summary in slot Retusu. Both paths reach Keeeeeeeep_it, so SoukatuHyouSet runs last.
    ''' </summary>
    Friend Sub HyouSet(ByVal Retusu As Integer)
        On Error Resume Next

        '2018/3/2
        '同じ設計書で、一覧表が違う出力設定を使用していた場合
        'statusHyou配列のサイズが一致していない可能性があるため
        'その場合は、ここで合わない部分を作成する

        Dim i As Integer
        Dim j As Integer
        Dim d0 As Decimal
        Dim d1 As Decimal
        Dim d2 As Decimal
        Dim ii As Integer
        Dim iii As Integer
        Dim pTemp As ClassSankaku

        ' With no groups nothing is built, and SoukatuHyouSet is not called either.
        If sankakuGunCount = 0 Then Exit Sub

        If Retusu <> 0 Then
            GoTo Hyou_Anormal_Retu_1
        End If

        ' Grows statusHyou only when it has fewer than G+3 items, so settings already stored in it
        ' are kept; HyouPos is resized with Preserve for the same reason.
        If statusHyou.Count - 1 < sankakuGunCount + 2 Then
            RedimObjectStatusClass(statusHyou, sankakuGunCount + 2, False)
        End If
        ReDim Preserve HyouPos(sankakuGunCount + 2)

        ' Item 0 holds the table count: G group tables plus the summary.
        statusHyou.Item(0).Retusu = sankakuGunCount + 1

        ' sankakuCount is cumulative: group ii owns triangles sankakuCount(ii)+1 through
        ' sankakuCount(ii+1), and sankakuCount(G+1) is the total N.
        For ii = 1 To sankakuGunCount
            statusHyou.Item(ii).Retusu = 1
            ' Each earlier table takes its triangle rows plus a header and a total row, so the
            ' start is the triangles before it, plus two per earlier group, minus one. Example:
            ' group 1 with sankakuCount(1)=0 starts at 1 and, with five triangles, spans rows 1 to
            ' 7; group 2 (sankakuCount(2)=5) starts at 5 + 4 - 1 = 8.
            statusHyou.Item(ii).FromNum = sankakuCount(ii) + ii * 2 - 1

            ' A blank name is filled from the group's file name, minus its last four characters,
            ' except for names beginning with 無題, which stay blank.
            If statusZumen.Item(ii).Sonota = "" Then
                If Left(sankakuFile(ii).NowFileName, Len("無題")) = "無題" Then
                    statusZumen.Item(ii).Sonota = ""
                Else
                    'space対応
                    If ThatsNull(sankakuFile(ii).NowFileName).Length > 0 Then
                        statusZumen.Item(ii).Sonota = Left(sankakuFile(ii).NowFileName, Len(sankakuFile(ii).NowFileName) - 4)
                    End If
                End If
            End If

            ' Passes slot ii+1 to slot 1's Clone for HyouPos(2) through HyouPos(G+1); slot G+1 is
            ' the summary, whose Col1Left SoukatuHyouSet reads before overwriting the other
            ' columns.
            HyouPos(1).Clone(HyouPos(ii + 1))
        Next

        '20180310 領地面積出力追加
        statusHyou.Item(sankakuGunCount + 1).Retusu = 1
        ' The summary follows all G group tables: N triangle rows plus two per group, plus one.
        ' Example: G=2 and N=12 give 12 + 4 + 1 = 17.
        statusHyou.Item(sankakuGunCount + 1).FromNum = sankakuCount(sankakuGunCount + 1) + sankakuGunCount * 2 + 1
        statusHyou.Item(sankakuGunCount + 1).Sonota = ""

        statusHyou.Item(sankakuGunCount + 2).Retusu = 1
        ' Start of the slot after the summary: summary start plus its N group rows, header and total
        ' row plus the extra rows.
        statusHyou.Item(sankakuGunCount + 2).FromNum = sankakuCount(sankakuGunCount + 1) + sankakuGunCount * 2 + 1 + sankakuGunCount + 2 + HyouKoujyo.Rows

        '2018/03/02
        '座標は種別番号指定によって変化するものであり、
        '保存していないことも有ることから
        '一覧表設定に座標が無い場合作成

        For ii = 2 To sankakuGunCount + 1
            ' A slot with X and Y both zero has no stored position, so it is offset by -10 in X
            ' and +10 in Y from the previous slot, then passed to CheckMovePoint.
            If statusHyou.Item(ii).X = 0 And statusHyou.Item(ii).Y = 0 Then
                statusHyou.Item(ii).X = statusHyou.Item(ii - 1).X - 10
                statusHyou.Item(ii).Y = statusHyou.Item(ii - 1).Y + 10
                CheckMovePoint(statusHyou.Item(ii).X, statusHyou.Item(ii).Y)
            End If
        Next

        ' Resizes the Hyou tables to G+1 before they are filled.
        RedimHyouClass(sankakuGunCount + 1, True)

        '総括表処理
        HyouSoukatu.Rows = sankakuGunCount + 2

        For i = 1 To sankakuGunCount
            ' Each table has header row 0, its triangles in rows 1 to count, and a total row last.
            ' Example: sankakuCount(i)=5 and sankakuCount(i+1)=9 give 4 + 2 = 6 rows. The summary,
            ' sized above, has a header, one row per group and a total row.
            Hyou(i).Rows = sankakuCount(i + 1) - sankakuCount(i) + 2

            Hyou(i).Item(0).Num = "No."
            Hyou(i).Item(0).A = "斜辺ａ"
            Hyou(i).Item(0).B = "斜辺ｂ"
            Hyou(i).Item(0).C = "斜辺ｃ"
            Hyou(i).Item(0).Total = "面積"
            Hyou(i).Item(0).Outline = "摘要"

            Hyou(i).Item(Hyou(i).Rows - 1).Num = ""
            Hyou(i).Item(Hyou(i).Rows - 1).A = ""
            Hyou(i).Item(Hyou(i).Rows - 1).B = ""
            Hyou(i).Item(Hyou(i).Rows - 1).C = "面積合計(㎡)"
            Hyou(i).Item(Hyou(i).Rows - 1).Total = ""
            Hyou(i).Item(Hyou(i).Rows - 1).Outline = ""

            For ii = 1 To sankakuCount(i + 1) - sankakuCount(i)
                pTemp = Sankaku(sankakuCount(i) + ii)
                Hyou(i).Item(ii).Num = pTemp.Bangou0
                ' Side a is measured between the two vertices, while b and c come from Aka and Ao.
                ' All three are rounded before Heron's formula, so the area matches the printed
                ' sides.
                d0 = RoundLine(CalcDistance(pTemp.x1, pTemp.y1, pTemp.x2, pTemp.y2))
                d1 = RoundLine(pTemp.Aka)
                d2 = RoundLine(pTemp.Ao)
                Hyou(i).Item(ii).A = RoundLineText(d0)
                Hyou(i).Item(ii).B = RoundLineText(d1)
                Hyou(i).Item(ii).C = RoundLineText(d2)
                Hyou(i).Item(ii).Total = RoundAreaText(CalcHeron(d0, d1, d2))
                Hyou(i).Item(ii).Outline = pTemp.Comment1

                pTemp = Nothing
            Next

            ' Stores the table's Total, read through ThatsNullNum, as the slot's area.
            statusHyou.Item(i).Menseki = ThatsNullNum(Hyou(i).Total)

            '2019/02/09　種別、新規追加
            If sankakuFile(i).MensekiType = 0 Then
                sankakuFile(i).MensekiType = 1
            End If
            Select Case sankakuFile(i).MensekiType
                Case 1
                    HyouSoukatu.Item(i).Num = "加算"
                Case 2
                    HyouSoukatu.Item(i).Num = "無視"
                Case 3
                    HyouSoukatu.Item(i).Num = "控除"
                Case 4
                    HyouSoukatu.Item(i).Num = ""
            End Select
            HyouSoukatu.Item(i).A = statusZumen.Item(i).Sonota
            ' Column B of the summary holds a row kind, not text: 0 for table rows, 1 for appended
            ' HyouKoujyo rows, 2 for the header and 3 for the total row.
            HyouSoukatu.Item(i).B = 0
            HyouSoukatu.Item(i).C = ""
            HyouSoukatu.Item(i).Total = Hyou(i).Total
            HyouSoukatu.Item(i).Outline = statusZumen.Item(i).Tekiyo

        Next

        ' HyouKoujyo rows are written from the old total-row index onward, and the last row of the
        ' enlarged table becomes the total row. Example: G=2 gives 4 rows; two extra rows make 6,
        ' written to rows 3 and 4, with the total at row 5.
        If HyouKoujyo.Rows <> 0 Then
            i = HyouSoukatu.Rows - 1
            With HyouSoukatu
                .Rows = .Rows + HyouKoujyo.Rows
            End With
            For ii = 0 To HyouKoujyo.Rows - 1
                HyouSoukatu.Item(i).Num = HyouKoujyo.Item(ii).Num
                HyouSoukatu.Item(i).A = HyouKoujyo.Item(ii).A
                HyouSoukatu.Item(i).B = 1
                'END 2019/02/09
                HyouSoukatu.Item(i).C = HyouKoujyo.Item(ii).C
                ' A row with a non-zero numeric C shows C rounded as an area; otherwise its own
                ' Total is copied.
                If ThatsNullNum(HyouKoujyo.Item(ii).C) <> 0 Then
                    HyouSoukatu.Item(i).Total = RoundAreaText(ThatsNullNum(HyouKoujyo.Item(ii).C))
                Else
                    HyouSoukatu.Item(i).Total = HyouKoujyo.Item(ii).Total
                End If
                HyouSoukatu.Item(i).Outline = HyouKoujyo.Item(ii).Outline

                i = i + 1
            Next
        End If

        HyouSoukatu.Item(0).Num = ""
        HyouSoukatu.Item(0).A = "名称"
        HyouSoukatu.Item(0).B = 2
        HyouSoukatu.Item(0).C = ""
        'END 2019/02/09
        HyouSoukatu.Item(0).Total = "面積"
        HyouSoukatu.Item(0).Outline = "摘要"

        HyouSoukatu.Item(HyouSoukatu.Rows - 1).Num = ""
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).A = "総面積(㎡)"
        '2019//02/09
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).B = 3
        'END 2019/02/09
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).C = ""
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).Total = ""
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).Outline = ""

        ' Skips the column-split path.
        GoTo Keeeeeeeep_it


' Column tables 1 to Retusu - 1 hold the triangles; slot Retusu is the summary.
Hyou_Anormal_Retu_1:    '一覧表等の単独出力
        RedimObjectStatusClass(statusHyou, Retusu + 1, False)
        ReDim Preserve HyouPos(Retusu)

        ' j is the number of rows per column table: the triangle count over Retusu - 1, rounded up
        ' by the check below. Example: N=25 and Retusu=4 give 25/3 = 8.33, so j = 9.
        j = CInt(Int(sankakuCount(sankakuGunCount + 1) / (Retusu - 1)))
        If j <= 0 Then
            Exit Sub
        End If

        If sankakuCount(sankakuGunCount + 1) / (Retusu - 1) > j Then
            j = j + 1
        End If

        ' Item 0 gets the number of tables actually used, which is N over j rounded up. In the
        ' example, 25/9 gives 2, and since 2*9 <> 25 it becomes 3, holding 9, 9 and 7 rows.
        statusHyou.Item(0).Retusu = CInt(Int(sankakuCount(sankakuGunCount + 1) / j))
        If statusHyou.Item(0).Retusu * j <> sankakuCount(sankakuGunCount + 1) Then
            statusHyou.Item(0).Retusu = statusHyou.Item(0).Retusu + 1
        End If

        For i = 2 To Retusu
            ' Unpositioned column slots get the same -10/+10 offset from the previous slot as in
            ' the group path.
            If statusHyou.Item(i).X = 0 And statusHyou.Item(i).Y = 0 Then
                statusHyou.Item(i).X = statusHyou.Item(i - 1).X - 10
                statusHyou.Item(i).Y = statusHyou.Item(i - 1).Y + 10
                CheckMovePoint(statusHyou.Item(i).X, statusHyou.Item(i).Y)
            End If
        Next

        ' Each filled table spans j triangle rows plus a header and a total row, so the next slot
        ' starts j+2 rows later. Blank names default to 列 plus the full-width number (Str adds a
        ' leading space, which is widened too).
        For i = 1 To statusHyou.Item(0).Retusu
            statusHyou.Item(i).Retusu = 1
            statusHyou.Item(i + 1).FromNum = statusHyou.Item(i).FromNum + (j + 2)
            If statusHyou.Item(i).Sonota = "" Then
                statusHyou.Item(i).Sonota = "列" & StrConv(Str(i), vbWide, 0)
            End If
        Next
        statusHyou.Item(statusHyou.Item(0).Retusu).Retusu = 1
        ' Corrects the slot after the last filled table, whose row count is the remainder N -
        ' (count-1)*j; in the example 25 - 18 = 7, so it starts 9 rows later.
        statusHyou.Item(statusHyou.Item(0).Retusu + 1).FromNum = statusHyou.Item(statusHyou.Item(0).Retusu).FromNum + (sankakuCount(sankakuGunCount + 1) - (statusHyou.Item(0).Retusu - 1) * j) + 2

        ' Unused column slots between the last filled table and the summary hold only a header and
        ' a total row, two rows each.
        For i = statusHyou.Item(0).Retusu + 1 To Retusu - 1
            statusHyou.Item(i).Retusu = 1
            statusHyou.Item(i + 1).FromNum = statusHyou.Item(i).FromNum + 2
        Next
        statusHyou.Item(Retusu).Retusu = 1
        statusHyou.Item(Retusu).Sonota = "列" & StrConv(Str(Retusu), vbWide, 0)
        statusHyou.Item(Retusu + 1).Retusu = 1
        ' The slot after the summary starts after the summary's header, table rows, total row and
        ' HyouKoujyo rows.
        statusHyou.Item(Retusu + 1).FromNum = statusHyou.Item(Retusu).FromNum + (statusHyou.Item(0).Retusu + 2) + HyouKoujyo.Rows

        RedimHyouClass(Retusu, True)

        ' Clearing drops rows left from an earlier layout before the row counts are set.
        HyouSoukatu.Clear()

        ' A header, one row per filled table, and a total row.
        HyouSoukatu.Rows = statusHyou.Item(0).Retusu + 1 + 1 '総括表処理

        For i = 1 To statusHyou.Item(0).Retusu - 1
            Hyou(i).Clear()

            Hyou(i).Rows = j + 2

            Hyou(i).Item(0).Num = "No."
            Hyou(i).Item(0).A = "斜辺ａ"
            Hyou(i).Item(0).B = "斜辺ｂ"
            Hyou(i).Item(0).C = "斜辺ｃ"
            Hyou(i).Item(0).Total = "面積"
            Hyou(i).Item(0).Outline = "摘要"

            Hyou(i).Item(Hyou(i).Rows - 1).Num = ""
            Hyou(i).Item(Hyou(i).Rows - 1).A = ""
            Hyou(i).Item(Hyou(i).Rows - 1).B = ""
            Hyou(i).Item(Hyou(i).Rows - 1).C = "面積合計(㎡)"
            Hyou(i).Item(Hyou(i).Rows - 1).Total = ""
            Hyou(i).Item(Hyou(i).Rows - 1).Outline = ""

            For iii = 1 To j
                ' Stops at the end of the Sankaku array.
                If j * (i - 1) + iii > Sankaku.Length - 1 Then Exit For
                pTemp = Sankaku(j * (i - 1) + iii)
                Hyou(i).Item(iii).Num = pTemp.Bangou0
                d0 = RoundLine(CalcDistance(pTemp.x1, pTemp.y1, pTemp.x2, pTemp.y2))
                d1 = RoundLine(pTemp.Aka)
                d2 = RoundLine(pTemp.Ao)
                Hyou(i).Item(iii).A = RoundLineText(d0)
                Hyou(i).Item(iii).B = RoundLineText(d1)
                Hyou(i).Item(iii).C = RoundLineText(d2)
                Hyou(i).Item(iii).Total = RoundAreaText(CalcHeron(d0, d1, d2))
                Hyou(i).Item(iii).Outline = Sankaku(j * (i - 1) + iii).Comment1
                pTemp = Nothing
            Next

            '総括表処理
            statusHyou.Item(i).Menseki = ThatsNullNum(Hyou(i).Total)
            HyouSoukatu.Item(i).Num = "加算"
            HyouSoukatu.Item(i).A = statusHyou.Item(i).Sonota
            HyouSoukatu.Item(i).B = 0
            HyouSoukatu.Item(i).C = ""
            HyouSoukatu.Item(i).Total = RoundAreaText(statusHyou.Item(i).Menseki)
            HyouSoukatu.Item(i).Outline = statusHyou.Item(i).Tekiyo

        Next

        ' The last filled table holds the remainder, so it is built separately with its own row
        ' count.
        i = statusHyou.Item(0).Retusu
        Hyou(i).Clear()

        Hyou(i).Rows = sankakuCount(sankakuGunCount + 1) - (statusHyou.Item(0).Retusu - 1) * j + 2

        Hyou(i).Item(0).Num = "No."
        Hyou(i).Item(0).A = "斜辺ａ"
        Hyou(i).Item(0).B = "斜辺ｂ"
        Hyou(i).Item(0).C = "斜辺ｃ"
        Hyou(i).Item(0).Total = "面積"
        Hyou(i).Item(0).Outline = "摘要"

        Hyou(i).Item(Hyou(i).Rows - 1).Num = ""
        Hyou(i).Item(Hyou(i).Rows - 1).A = ""
        Hyou(i).Item(Hyou(i).Rows - 1).B = ""
        Hyou(i).Item(Hyou(i).Rows - 1).C = "面積合計(㎡)"
        Hyou(i).Item(Hyou(i).Rows - 1).Total = ""
        Hyou(i).Item(Hyou(i).Rows - 1).Outline = ""

        For iii = 1 To sankakuCount(sankakuGunCount + 1) - (statusHyou.Item(0).Retusu - 1) * j
            pTemp = Sankaku(j * (statusHyou.Item(0).Retusu - 1) + iii)
            Hyou(i).Item(iii).Num = pTemp.Bangou0
            d0 = RoundLine(CalcDistance(pTemp.x1, pTemp.y1, pTemp.x2, pTemp.y2))
            d1 = RoundLine(pTemp.Aka)
            d2 = RoundLine(pTemp.Ao)
            Hyou(i).Item(iii).A = RoundLineText(d0)
            Hyou(i).Item(iii).B = RoundLineText(d1)
            Hyou(i).Item(iii).C = RoundLineText(d2)
            Hyou(i).Item(iii).Total = RoundAreaText(CalcHeron(d0, d1, d2))
            Hyou(i).Item(iii).Outline = pTemp.Comment1
            pTemp = Nothing
        Next

        '総括表処理
        statusHyou.Item(statusHyou.Item(0).Retusu).Menseki = ThatsNullNum(Hyou(i).Total)
        HyouSoukatu.Item(i).Num = "加算"
        HyouSoukatu.Item(i).A = statusHyou.Item(i).Sonota
        HyouSoukatu.Item(i).B = 0
        HyouSoukatu.Item(i).C = ""
        HyouSoukatu.Item(i).Total = RoundAreaText(statusHyou.Item(i).Menseki)
        HyouSoukatu.Item(i).Outline = statusHyou.Item(i).Tekiyo

        If HyouKoujyo.Rows <> 0 Then
            i = HyouSoukatu.Rows - 1
            With HyouSoukatu
                .Rows = .Rows + HyouKoujyo.Rows
            End With
            For ii = 0 To HyouKoujyo.Rows - 1
                HyouSoukatu.Item(i).Num = HyouKoujyo.Item(ii).Num
                HyouSoukatu.Item(i).A = HyouKoujyo.Item(ii).A
                HyouSoukatu.Item(i).B = 1
                'END 2019/02/09
                HyouSoukatu.Item(i).C = HyouKoujyo.Item(ii).C
                If ThatsNullNum(HyouKoujyo.Item(ii).C) <> 0 Then
                    HyouSoukatu.Item(i).Total = RoundAreaText(ThatsNullNum(HyouKoujyo.Item(ii).C))
                Else
                    HyouSoukatu.Item(i).Total = HyouKoujyo.Item(ii).Total
                End If
                HyouSoukatu.Item(i).Outline = HyouKoujyo.Item(ii).Outline

                i = i + 1
            Next
        End If

        HyouSoukatu.Item(0).Num = ""
        HyouSoukatu.Item(0).A = "名称"
        HyouSoukatu.Item(0).B = 2
        HyouSoukatu.Item(0).C = ""
        'END 2019/02/09
        HyouSoukatu.Item(0).Total = "面積"
        HyouSoukatu.Item(0).Outline = "摘要"

        HyouSoukatu.Item(HyouSoukatu.Rows - 1).Num = ""
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).A = "総面積(㎡)"
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).B = 3
        'End 2019/02/09
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).C = ""
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).Total = ""
        HyouSoukatu.Item(HyouSoukatu.Rows - 1).Outline = ""


        ' Column tables 2 to Retusu-1 take slot 1's layout; the summary slot Retusu gets its
        ' layout from SoukatuHyouSet.
        For i = 2 To Retusu - 1
            HyouPos(1).Clone(HyouPos(i))
        Next

Keeeeeeeep_it:
        SoukatuHyouSet()

        ' Clears errors skipped under On Error Resume Next so they do not reach the caller through
        ' Err.
        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Lays out the summary columns in HyouPos(i), where i is G+1 when HyouKazu is 0 and HyouKazu
    ''' otherwise, by measuring summary texts in slot 1's font. Widths are counted in characters: a
    ''' measured width is divided by the width of "国" and rounded with CInt. Each column also gets
    ''' twice slot 1's text inset, Col2Left - Col1Text.
    ''' </summary>
    Friend Sub SoukatuHyouSet()
        On Error Resume Next
        Dim i As Integer
        Dim sizeC As Double
        Dim iTemp As Integer
        Dim fw1 As Double
        Dim fw2 As Double
        Dim fFlg As Integer

        Using fontTemp1 As New System.Drawing.Font(statusHyou.Item(1).FontName, statusHyou.Item(1).FontSize)

            ' Width of one full-width character, the unit for all column widths below.
            sizeC = GetTextWidthMM("国", fontTemp1)

            If HyouKazu = 0 Then
                i = sankakuGunCount + 1
                If sankakuGunCount = 0 Then
                    Exit Sub
                End If
            Else
                i = HyouKazu
            End If
            ' Ensures HyouPos(i) and statusHyou up to item i+1 exist before they are written.
            ReDim Preserve HyouPos(i)
            RedimObjectStatusClass(statusHyou, i + 1, False)

            ' The type column is needed only if some row has a mark other than 加算 or blank.
            For iTemp = 0 To HyouSoukatu.Rows - 1
                If Len(HyouSoukatu.Item(iTemp).Num) = 0 Then
                    '2019/02/10かわった
                ElseIf HyouSoukatu.Item(iTemp).Num <> "加算" Then
                    'End 2019/02/10
                    fFlg = fFlg Or 1
                    Exit For
                End If
            Next
            '2019/02/10
            If (fFlg And 1) = 1 Then
                '種別記号処理
                HyouPos(i).Col2Left = HyouPos(i).Col1Left + 2 + (HyouPos(1).Col2Left * 2) - (HyouPos(1).Col1Text * 2)
                HyouPos(i).Col1Text = HyouPos(i).Col1Left + HyouPos(1).Col2Left - HyouPos(1).Col1Text
            Else
                HyouPos(i).Col2Left = HyouPos(i).Col1Left
                HyouPos(i).Col1Text = HyouPos(i).Col1Left
            End If

            '図面処理
            fw1 = 0
            For iTemp = 0 To HyouSoukatu.Rows - 1
                fw2 = GetTextWidthMM(HyouSoukatu.Item(iTemp).A, fontTemp1)
                If fw1 < fw2 Then
                    fw1 = fw2
                End If
            Next
            ' Name column: the widest A text, e.g. 5.6 character widths rounded to 6, plus the
            ' inset on both sides; with Col2Left 4 and inset 1, Col3Left is 12.
            HyouPos(i).Col3Left = HyouPos(i).Col2Left + CInt(fw1 / sizeC) + (HyouPos(1).Col2Left * 2) - (HyouPos(1).Col1Text * 2)
            HyouPos(i).Col2Text = HyouPos(i).Col2Left + HyouPos(1).Col2Left - HyouPos(1).Col1Text
            '区分１のキャプション　左
            HyouPos(i).Col4Left = HyouPos(i).Col3Left

            '図面内容処理
            HyouPos(i).Col3Text = HyouPos(i).Col4Left - HyouPos(1).Col2Left + HyouPos(1).Col1Text + HyouPos(1).Col4Left - HyouPos(1).Col3Left
            '図面数値処理
            HyouPos(i).Col5Left = HyouPos(i).Col4Left
            ' Col4Left and Col5Left both equal Col3Left, so the third and fourth columns have zero
            ' width; their text positions still use slot 1's column spans.
            HyouPos(i).Col4Text = HyouPos(i).Col5Left - HyouPos(1).Col2Left + HyouPos(1).Col1Text + HyouPos(1).Col5Left - HyouPos(1).Col4Left
            '摘要長　左
            HyouPos(i).Col6Left = HyouPos(i).Col5Left + HyouPos(1).Col6Left - HyouPos(1).Col5Left
            ' The area column keeps slot 1's width, Col6Left - Col5Left.
            HyouPos(i).Col5Text = HyouPos(i).Col6Left - HyouPos(1).Col2Left + HyouPos(1).Col1Text
            '摘要内容処理
            fw1 = 0
            For iTemp = 0 To HyouSoukatu.Rows - 1
                fw2 = GetTextWidthMM(HyouSoukatu.Item(iTemp).Outline, fontTemp1)
                If fw1 < fw2 Then
                    fw1 = fw2
                End If
            Next
            ' The total width ends after the widest Outline text plus the insets.
            HyouPos(i).TotalWidth = HyouPos(i).Col6Left + CInt(fw1 / sizeC) + (HyouPos(1).Col2Left * 2) - (HyouPos(1).Col1Text * 2)
            HyouPos(i).Col6Text = HyouPos(i).Col6Left + HyouPos(1).Col2Left - HyouPos(1).Col1Text

            '全部横幅同じ
            HyouPos(i).RowHeight = HyouPos(1).RowHeight

        End Using

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Reverses HyouSet's append. The rows between the table rows and the total row of HyouSoukatu
    ''' are passed with the matching HyouKoujyo rows to Clone, after HyouKoujyo's row count is set
    ''' to their number. The split point is G when HyouKazu is 0, and otherwise the table count in
    ''' statusHyou item 0. Example: G=2 and 6 summary rows give 2 extra rows, at indexes 3 and 4.
    ''' </summary>
    Friend Sub SetHyouNyuryoku()
        On Error Resume Next
        Dim i As Integer
        Dim pCnt As Integer

        If HyouKazu = 0 Then
            If HyouSoukatu.Rows - sankakuGunCount - 2 > 0 Then
                HyouKoujyo.Rows = HyouSoukatu.Rows - sankakuGunCount - 2
                i = sankakuGunCount + 1
                For pCnt = 0 To HyouKoujyo.Rows - 1
                    HyouSoukatu.Item(i).Clone((HyouKoujyo.Item(pCnt)))
                    i = i + 1
                Next
            Else
                ' With no extra rows, HyouKoujyo is emptied.
                HyouKoujyo.Clear()
            End If
        Else
            If HyouSoukatu.Rows - statusHyou.Item(0).Retusu - 2 > 0 Then
                HyouKoujyo.Rows = HyouSoukatu.Rows - statusHyou.Item(0).Retusu - 2
                i = statusHyou.Item(0).Retusu + 1
                For pCnt = 0 To HyouKoujyo.Rows - 1
                    HyouSoukatu.Item(i).Clone((HyouKoujyo.Item(pCnt)))
                    i = i + 1
                Next
            Else
                HyouKoujyo.Clear()
            End If


        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Logs and shows the pending Err, then clears it; when no error is pending it does nothing.
    ''' </summary>
    Friend Sub ErrorShori(ByVal Basho As String)
        '呼び出し元のエラーは On Error Resume Next で消えるので、控えてから戻す
        Dim nErrNumber As Integer = Err.Number
        Dim sErrDescription As String = Err.Description
        Dim sErrSource As String = Err.Source
        ' On Error Resume Next resets Err, so the values read above are put back right after it.
        On Error Resume Next
        Err.Number = nErrNumber
        Err.Description = sErrDescription
        Err.Source = sErrSource

        Dim log_FileName As String
        Dim log_FileNum As Integer

        If Err.Number = 0 Then
            Exit Sub
        End If

        log_FileName = gsAppPath & ErrorFile

        log_FileNum = FreeFile()

        If System.IO.File.Exists(log_FileName) Then
            ' Appends while the log is under 30000 bytes. Otherwise Output mode truncates the file
            ' and starts it again, keeping its size bounded.
            If FileLen(log_FileName) < 30000 Then
                FileOpen(log_FileNum, log_FileName, OpenMode.Append)
            Else
                FileOpen(log_FileNum, log_FileName, OpenMode.Output)
            End If

        Else
            FileOpen(log_FileNum, log_FileName, OpenMode.Output)
        End If

        ' WriteLine writes each string in quotes; each record ends with an empty line.
        WriteLine(log_FileNum, "日付：" & DateString & Chr(32) & TimeString) '日付
        WriteLine(log_FileNum, "エラーに対する説明：" & Err.Description) 'エラーに対する説明
        WriteLine(log_FileNum, "コンテキスト番号：" & CStr(Err.HelpContext)) 'コンテキスト番号
        WriteLine(log_FileNum, "ヘルプファイルパス：" & Err.HelpFile) 'ヘルプファイルパス
        WriteLine(log_FileNum, "ＤＬＬ名：" & CStr(Err.LastDllError)) 'OSアクセス時のエラーコード
        WriteLine(log_FileNum, "エラー番号：" & CStr(Err.Number)) 'エラー番号
        WriteLine(log_FileNum, "アプリケーション名：" & Err.Source) 'エラー原因生成アプリケーション名
        WriteLine(log_FileNum, "発生場所：" & Basho) '発生場所
        WriteLine(log_FileNum) '空白行
        FileClose(log_FileNum)

        ' The message repeats the logged details and adds the log file path.
        MsgBox("エラーに対する説明：" & Err.Description & vbCrLf & _
     "コンテキスト番号：" & CStr(Err.HelpContext) & vbCrLf & _
     "ヘルプファイルパス：" & Err.HelpFile & vbCrLf & _
     "ＤＬＬ名：" & CStr(Err.LastDllError) & vbCrLf & _
     "エラー番号：" & CStr(Err.Number) & vbCrLf & _
     "アプリケーション名：" & Err.Source & vbCrLf & _
     "発生場所：" & Basho & vbCrLf & vbCrLf & "保存場所：" & log_FileName, MsgBoxStyle.OkOnly, gsMessageboxTitle)

        Err.Clear()

    End Sub

End Module
