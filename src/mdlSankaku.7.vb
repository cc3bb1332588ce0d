Imports System.IO

Partial Module mdlSankaku

    'ファイル読み込み(ver103) bChildFile=共有ファイルでないとき False
    'FileLoadVer100 をベースに修正 2004/09/08
    Private Function FileLoadVer103(ByRef bChildFile As Boolean) As Boolean
        ' Any failing Input or call is skipped and the next statement runs, so a truncated or
        ' malformed file does not abort the load; values already read stay in place, and the error
        ' is cleared just before returning without changing the result.
        On Error Resume Next

        ' Scratch target for every value that is read only to advance the stream; its last value
        ' is also used twice, for the print status and for the table-position count.
        Dim buf As String = ""
        Dim sengen As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim zumenFileNum As Integer = Nothing
        Dim st As ClassObjectStatus

        ' Result of the function; it starts True and is set False only by the child-file step,
        ' when a child file is missing or its load reports failure.
        Dim bHogeFlag As Boolean
        Dim bHogeSankaku As Boolean  '三角件数が変更されて様なら true

        bHogeFlag = True

        ' Each group gets one more slot holding a running total; Preserve keeps the totals of the
        ' groups already loaded.
        ReDim Preserve sankakuCount(sankakuGunCount + 1)
        ReDim Preserve henCount(sankakuGunCount + 1)

        ' File number 1 must already be open and positioned at the start of this record; every
        ' read below consumes values in a fixed order, so adding or dropping a read shifts all
        ' later fields.
        Input(1, sankakuCount(sankakuGunCount + 1)) '三角件数
        Input(1, henCount(sankakuGunCount + 1))     '片数
        Input(1, titleCount)   'タイトル数

        ' Turns the per-file counts into cumulative totals, so this file's items go after the
        ' previous total. Example: if the previous group ended at 10 triangles and the file lists
        ' 5, the total becomes 15 and the triangle loop reads indices 11 to 15.
        sankakuCount(sankakuGunCount + 1) = sankakuCount(sankakuGunCount + 1) + sankakuCount(sankakuGunCount)
        henCount(sankakuGunCount + 1) = henCount(sankakuGunCount + 1) + henCount(sankakuGunCount)

        ' The title loop reads indices 1 to titleCount, so the collection needs titleCount + 1
        ' entries; with titleCount 3 and Count 3 it is grown.
        If statusTitle.Count - 1 < titleCount Then RedimObjectStatusClass(statusTitle, titleCount, False)
        If statusZumen.Count - 1 < sankakuGunCount Then RedimObjectStatusClass(statusZumen, sankakuGunCount, False)

        ' For group 1 the header values go into the global layout state; for any other group the
        ' Else branch reads its header and mostly discards it.
        If sankakuGunCount = 1 Then
            '下段に表示されていました。
            '表の位置の再設定等するようになりました。
            RedimObjectStatusClass(statusHyou, 1, True)

            '三角形に関する部分
            Input(1, buf)  '印刷Y/N 
            ' The print flag is read as text and passed through ThatsNullInt and
            ' ConvertPrintStatus to set gePrintStatus.
            gePrintStatus = ConvertPrintStatus(ThatsNullInt(buf))
            Input(1, Hyouki)  '作る時の代表図面の状態
            '表を代表図面に合わせる
            LetSettingHyoukiToNew(Hyouki)

            Dim stsZumenNumber As Integer '図面が閉じた時のキュリソル位置
            ' stsZumenNumber is read only to keep the stream aligned and is not used again in this
            ' method.
            Input(1, stsZumenNumber)
            ' sengen is the drawing count; later it sizes statusZumen and sankakuFile and sets how
            ' many child files are opened.
            Input(1, sengen) '図面の数
            '2010-01-12 start 'ダウンロード先のもの
            Input(1, previewViewScale)
            ' Five further values are read and discarded.
            Input(1, buf)
            Input(1, buf)
            Input(1, buf)
            Input(1, buf)
            Input(1, buf)

            '図面
            st = statusZumen(1)
            Input(1, st.X)
            Input(1, st.Y)
            Input(1, st.Sonota)
            Input(1, st.FontBold)
            Input(1, st.IroOuter)
            Input(1, st.FontItalic)
            Input(1, st.FontName)
            Input(1, st.FontSize)
            Input(1, st.FontStrikethrough)
            Input(1, st.FontUnderline)
            Input(1, st.FontColor)
            Input(1, st.Angle)
            Input(1, st.IroInner)
            Input(1, st.IroStyle)
            Input(1, st.HyoujiSettei)
            'DBNullに対応
            st = Nothing
            ' Table 1 is also fifteen values, with Retusu and FromNum in the slots the drawing
            ' record uses for colours, and one trailing value discarded.
            st = statusHyou(1)
            Input(1, st.X)
            Input(1, st.Y)
            Input(1, st.Sonota)
            Input(1, st.FontBold)
            Input(1, st.Retusu)
            Input(1, st.FontItalic)
            Input(1, st.FontName)
            Input(1, st.FontSize)
            Input(1, st.FontStrikethrough)
            Input(1, st.FontUnderline)
            Input(1, st.FontColor)
            Input(1, st.Angle)
            Input(1, st.FromNum)
            Input(1, st.HyoujiSettei)
            Input(1, buf)  'Comment-とばして確認
            'DBNullに対応
            st = Nothing

            ' Four records of fifteen values, the last of each discarded; statusEtc must already
            ' hold indices 1 to 4 because it is not resized here.
            For i = 1 To 4 'その他 1:合計位置 2:計算書位置 3:表位置
                st = statusEtc(i)
                Input(1, st.X)
                Input(1, st.Y)
                Input(1, st.Sonota)
                Input(1, st.FontBold)
                Input(1, st.IroOuter)
                Input(1, st.FontItalic)
                Input(1, st.FontName)
                Input(1, st.FontSize)
                Input(1, st.FontStrikethrough)
                Input(1, st.FontUnderline)
                Input(1, st.FontColor)
                Input(1, st.Angle)
                Input(1, st.IroInner)
                Input(1, st.HyoujiSettei)
                Input(1, buf) 'Comment-とばして確認
                'DBNullに対応
                st = Nothing
            Next i

            'その他の大小は不明
            Input(1, buf) 'iRikaiZuHyoujiY  - - - - - - - 断面図・系統支線
            ' These settings are read and discarded; only their number matters for keeping later
            ' fields aligned.
            Input(1, buf) 'iRyosyu - - - - - - - 領主凡例とそのこう長・矢板凡例とそのこう長
            Input(1, buf) 'さしぼの種類
            Input(1, buf) 'さしぼの濃度
            Input(1, buf) '受益面積の表示
            Input(1, buf) '摘要欄の表示
            Input(1, buf) '文字サイズから背景の色
            Input(1, buf) '摘要欄のバックを表示するか
            Input(1, buf) '左右図
            Input(1, buf) '路線距離
            Input(1, buf) '横の数値集計
            Input(1, buf) '縦の数値集計
            Input(1, buf) '四角の除外
            Input(1, buf) '四角を無視する
            Input(1, buf) '注釈を無視する
            Input(1, buf) '寸法線を無視する
            Input(1, buf) 'から送信
            Input(1, buf) '管路の区間図
            Input(1, buf) '区間図正面図断面図を分ける
            Input(1, buf) '系統と支線を繋げる
            Input(1, buf) '路線選択図を表示する
            Input(1, buf) '発生材排出材を表示する
            Input(1, buf) 'バルイトを表示する
            Input(1, buf) '岩線を表示する
            Input(1, buf) '管路の基礎を表示する
            Input(1, buf) '管路の保護を表示する
            Input(1, buf) '寸法線を細かくするか
            Input(1, buf)
            Input(1, buf)
            Input(1, buf)

            'タイトル再表示敷
            For i = 1 To titleCount
                st = statusTitle(i)
                Input(1, st.X)
                Input(1, st.Y)
                Input(1, st.Sonota)
                Input(1, st.FontBold)
                Input(1, buf) 'タイトル種類と番号
                Input(1, st.FontItalic)
                Input(1, st.FontName)
                Input(1, st.FontSize)
                Input(1, st.FontStrikethrough)
                Input(1, st.FontUnderline)
                Input(1, st.FontColor)
                Input(1, st.Angle)
                Input(1, st.HyoujiSettei)
                Input(1, buf) 'Comment-とばして確認
                Input(1, buf) '改行始終
                st = Nothing
            Next i
            'ここまで
        Else

            ' Grows statusHyou only when it cannot hold index sankakuGunCount + 2.
            If statusHyou.Count - 1 < sankakuGunCount + 2 Then RedimObjectStatusClass(statusHyou, sankakuGunCount + 2, False)

            '三角形に関する部分
            Input(1, buf)  '印刷Y/N
            Input(1, buf)  '図面の数U
            Input(1, buf) '作る時の代表図面の状態
            Input(1, sengen) '図面の数
            Input(1, buf) '図面のカーソル
            Input(1, buf) '表 0 =1
            Input(1, buf) '増減 中心線 Line
            Input(1, buf) '増減 中心線
            Input(1, buf) '増減 横断面
            Input(1, buf) '増減 横断面 表示
            ' The group's drawing layout is taken only when its slot still has X and Y both 0,
            ' treated as unset; otherwise the fifteen values are skipped so an existing position
            ' is kept.
            If statusZumen(sankakuGunCount).X = 0 And statusZumen(sankakuGunCount).Y = 0 Then
                st = statusZumen(sankakuGunCount)
                '8.02
                Input(1, st.X)
                Input(1, st.Y)
                Input(1, st.Sonota)
                Input(1, st.FontBold)
                Input(1, st.IroOuter)
                Input(1, st.FontItalic)
                Input(1, st.FontName)
                Input(1, st.FontSize)
                Input(1, st.FontStrikethrough)
                Input(1, st.FontUnderline)
                Input(1, st.FontColor)
                Input(1, st.Angle)
                Input(1, st.IroInner)
                Input(1, st.IroStyle)
                Input(1, st.HyoujiSettei)
                st = Nothing
            Else
                For i = 1 To 15
                    Input(1, buf)
                Next i
            End If

            ' Skips a fifteen-value table record.
            For i = 1 To 15
                Input(1, buf)
            Next i

            ' Skips four records of fifteen values each.
            For i = 1 To 4
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)

                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)

                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
            Next i

            ' Skips a block of thirty settings values.
            For i = 1 To 30
                Input(1, buf)
            Next i

            '再表示 
            For i = 1 To titleCount
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
            Next i
        End If

        '三角形に関する部分======================================
        SankakuRedim(sankakuCount(sankakuGunCount + 1))  'タイトル分もここで入れる
        ' Grows the triangle array to the new cumulative total above, then fills only this group's
        ' range; if the file lists zero triangles the start exceeds the end and nothing is read.
        For i = sankakuCount(sankakuGunCount) + 1 To sankakuCount(sankakuGunCount + 1)
            Input(1, Sankaku(i).Bangou0)
            Input(1, Sankaku(i).x1)
            Input(1, Sankaku(i).y1)
            Input(1, Sankaku(i).x2)
            Input(1, Sankaku(i).y2)
            Input(1, Sankaku(i).x3)
            Input(1, Sankaku(i).y3)
            Input(1, Sankaku(i).Comment1)
            Input(1, Sankaku(i).Comment2)
            Input(1, Sankaku(i).MotoHen)
            Input(1, Sankaku(i).Zure1)
            Input(1, Sankaku(i).Zure2)
            Input(1, Sankaku(i).HyoujiSettei)
            Input(1, Sankaku(i).Aka)
            Input(1, Sankaku(i).Akak)
            Input(1, Sankaku(i).Ao)
            Input(1, Sankaku(i).Aok)
            ' Eighteenth value of each triangle record, read and discarded.
            Input(1, buf)

            ''補正
            Sankaku(i).Aka = CalcDistance(Sankaku(i).x3, Sankaku(i).y3, Sankaku(i).x2, Sankaku(i).y2)
            Sankaku(i).Ao = CalcDistance(Sankaku(i).x1, Sankaku(i).y1, Sankaku(i).x3, Sankaku(i).y3)
            Sankaku(i).AkaAo = Yukosuti(CalcDistance(Sankaku(i).x1, Sankaku(i).y1, Sankaku(i).x2, Sankaku(i).y2))
            ' Akak and Aok are likewise replaced by the offsets Zure1 and Zure2 read above.
            Sankaku(i).Akak = Sankaku(i).Zure1
            Sankaku(i).Aok = Sankaku(i).Zure2

            ' All seven line arrays, indices 0 to 2, are reset to 0 for each loaded triangle; none
            ' of them come from the file.
            Sankaku(i).SLA(0) = 0 'line
            Sankaku(i).SLA(1) = 0 'line
            Sankaku(i).SLA(2) = 0 'line
            Sankaku(i).SLL(0) = 0 'line
            Sankaku(i).SLL(1) = 0 'line
            Sankaku(i).SLL(2) = 0 'line
            Sankaku(i).SLT(0) = 0 'line
            Sankaku(i).SLT(1) = 0 'line
            Sankaku(i).SLT(2) = 0 'line
            Sankaku(i).SLX(0) = 0 'line
            Sankaku(i).SLX(1) = 0 'line
            Sankaku(i).SLX(2) = 0 'line
            Sankaku(i).SLY(0) = 0 'line
            Sankaku(i).SLY(1) = 0 'line
            Sankaku(i).SLY(2) = 0 'line
            Sankaku(i).SMX(0) = 0 'line
            Sankaku(i).SMX(1) = 0 'line
            Sankaku(i).SMX(2) = 0 'line
            Sankaku(i).SMY(0) = 0 'line
            Sankaku(i).SMY(1) = 0 'line
            Sankaku(i).SMY(2) = 0 'line
        Next i

        '片
        ReDim Preserve Hen(henCount(sankakuGunCount + 1))
        ' Same cumulative scheme as the triangles: only indices after the previous group's side
        ' total are read.
        For i = henCount(sankakuGunCount) + 1 To henCount(sankakuGunCount + 1)
            With Hen(i)
                Input(1, .x1)
                Input(1, .y1)
                Input(1, .x2)
                Input(1, .y2)
                Input(1, .Pm)
                ' Ten trailing values per side are discarded, making each side record fifteen
                ' values.
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
            End With
        Next i

        '8.04 点表の追加
        If sankakuGunCount = 1 Then
            ' Column layout of table 1: thirteen values.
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

            Input(1, HyouKazu)
            ' Of the two values read here only the second survives in buf, and it becomes the
            ' upper bound of HyouPos.
            Input(1, buf)
            Input(1, buf)

            ' Preserve keeps HyouPos(1); the loop fills entries 2 and up, each thirteen values
            ' plus three discarded, and does not run when the bound is 1 or less.
            ReDim Preserve HyouPos(ThatsNullInt(buf))
            For k = 2 To ThatsNullInt(buf)

                Input(1, HyouPos(k).Col1Text)
                Input(1, HyouPos(k).Col2Left)
                Input(1, HyouPos(k).Col2Text)
                Input(1, HyouPos(k).Col3Left)
                Input(1, HyouPos(k).Col3Text)
                Input(1, HyouPos(k).Col4Left)
                Input(1, HyouPos(k).Col4Text)
                Input(1, HyouPos(k).Col5Left)
                Input(1, HyouPos(k).Col5Text)
                Input(1, HyouPos(k).Col6Left)
                Input(1, HyouPos(k).Col6Text)
                Input(1, HyouPos(k).TotalWidth)
                Input(1, HyouPos(k).RowHeight)

                Input(1, buf)
                Input(1, buf)
                Input(1, buf)
            Next k

            '図面
            RedimObjectStatusClass(statusZumen, sengen, False)
            For k = 2 To sengen
                '8.02
                st = statusZumen(k)
                Input(1, st.X)
                Input(1, st.Y)
                Input(1, st.Sonota)
                Input(1, st.FontBold)
                Input(1, st.IroOuter)
                Input(1, st.FontItalic)
                Input(1, st.FontName)
                Input(1, st.FontSize)
                Input(1, st.FontStrikethrough)
                Input(1, st.FontUnderline)
                Input(1, st.FontColor)
                Input(1, st.Angle)
                Input(1, st.IroInner)
                Input(1, st.IroStyle)
                Input(1, st.HyoujiSettei)
            Next k

            '2010-01-12 ダウンロード先
            '***************************************************
            ReDim Preserve sankakuFile(sengen + 1)
            For k = 2 To sengen
                With sankakuFile(k)
                    Input(1, .AutoFileName)
                    Input(1, .AutoFilePath)
                    Input(1, .MensekiType)
                    Input(1, .NowFileName)
                    Input(1, .NowFilePath)
                    Input(1, buf)
                    Input(1, buf)
                    Input(1, buf)
                    Input(1, buf)
                    Input(1, buf)
                    Input(1, buf)
                    Input(1, buf)
                    Input(1, buf)
                    Input(1, buf)
                    Input(1, buf)
                End With
            Next k

            '拡大率
            viewScale = 0

            ' 読み込んだデータを再表示
            If EOF(1) = False Then
                viewScale = 1
                ' With no stored table count the size comes from sengen: sengen 3 gives entries 2
                ' to 5; otherwise entries 2 to HyouKazu + 1 are read, each fifteen values.
                If HyouKazu = 0 Then
                    RedimObjectStatusClass(statusHyou, sengen + 2, False)
                    For k = 2 To sengen + 2
                        '8.02
                        st = statusHyou(k)
                        Input(1, st.X)
                        Input(1, st.Y)
                        Input(1, st.Sonota)
                        Input(1, st.FontBold)
                        Input(1, st.Retusu)
                        Input(1, st.FontItalic)
                        Input(1, st.FontName)
                        Input(1, st.FontSize)
                        Input(1, st.FontStrikethrough)
                        Input(1, st.FontUnderline)
                        Input(1, st.FontColor)
                        Input(1, st.Angle)
                        Input(1, st.FromNum)
                        Input(1, st.HyoujiSettei)
                        Input(1, buf)
                    Next k
                Else
                    RedimObjectStatusClass(statusHyou, HyouKazu + 1, False)
                    For k = 2 To HyouKazu + 1
                        '8.02
                        st = statusHyou(k)
                        Input(1, st.X)
                        Input(1, st.Y)
                        Input(1, st.Sonota)
                        Input(1, st.FontBold)
                        Input(1, st.Retusu)
                        Input(1, st.FontItalic)
                        Input(1, st.FontName)
                        Input(1, st.FontSize)
                        Input(1, st.FontStrikethrough)
                        Input(1, st.FontUnderline)
                        Input(1, st.FontColor)
                        Input(1, st.Angle)
                        Input(1, st.FromNum)
                        Input(1, st.HyoujiSettei)
                        Input(1, buf)
                    Next k
                End If


            End If

            '集計
            Input(1, Hyou(0).Rows)
            For i = 0 To Hyou(0).Rows - 1
                Input(1, Hyou(0).Item(i).Num)
                Input(1, Hyou(0).Item(i).A)
                Input(1, Hyou(0).Item(i).B)
                Input(1, Hyou(0).Item(i).C)
                Input(1, Hyou(0).Item(i).Total)
                Input(1, Hyou(0).Item(i).Outline)
            Next

            '8.02
            If sengen <> 1 Then '子ファイルを読み込む
                For zumenFileNum = 2 To sengen
                    FileClose(1)
                    ' Path and name are joined with no separator added, so NowFilePath must end in
                    ' one; if the child is not at its stored location, the same name is tried in
                    ' the folder of drawing 1's file.
                    If System.IO.File.Exists(sankakuFile(zumenFileNum).NowFilePath & sankakuFile(zumenFileNum).NowFileName) Then
                        bHogeFlag = FileLoad(sankakuFile(zumenFileNum).NowFilePath & sankakuFile(zumenFileNum).NowFileName, True, True, False)
                    Else
                        '共有ファイル検定 2004/09/01
                        If System.IO.File.Exists(sankakuFile(1).NowFilePath & sankakuFile(zumenFileNum).NowFileName) Then
                            bHogeFlag = FileLoad(sankakuFile(1).NowFilePath & sankakuFile(zumenFileNum).NowFileName, True, True, False)
                        Else
                            bHogeFlag = False
                        End If
                    End If
                    ' The first missing or failed child stops the loop, so later children are not
                    ' loaded.
                    If bHogeFlag = False Then Exit For
                Next zumenFileNum
                ' Reports through the ByRef argument that a child file could not be loaded; on
                ' success bChildFile is left unchanged.
                If bHogeFlag = False Then bChildFile = False '子でのファイル
            End If

            viewScale = 0
            ' Set to HyouKazu, or to sankakuGunCount + 1 (2 here, since this branch is group 1)
            ' when no table count is stored.
            If HyouKazu = 0 Then
                statusHyou(0).Retusu = sankakuGunCount + 1
            Else
                statusHyou(0).Retusu = HyouKazu
            End If

            SetHyouNyuryoku()
        End If

        ' Runs for every group, after its triangles and sides are in place.
        TriangleNameTuke()
        Call HyouSet(HyouKazu)

        ' Clears any error left by On Error Resume Next so the caller does not see it.
        If Err.Number <> 0 Then Err.Clear() 'inputがないとき

        ' True unless the child-file step failed; read errors do not affect it.
        FileLoadVer103 = bHogeFlag
    End Function

End Module
