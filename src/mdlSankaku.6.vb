Option Strict Off
Option Explicit On
Imports System.IO
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Partial Module mdlSankaku
    ''' <summary>
    ''' 頂点辺順ファイル読み込み V1.02用
    ''' </summary>
    ''' <param name="bChildFile">子ファイル系正常に読み込まれた場合、True、エラーの場合、Falseが返ります</param>
    Private Function FileLoadVer102(ByRef bChildFile As Boolean) As Boolean
        'ファイルから集計表Ver1.02までを開く
        On Error Resume Next
        ' Scratch target for every field that is read only to move past it. As a String it can
        ' take any field, so skipped values never need a typed variable.
        Dim first As String = ""
        Dim nowDataVer As Integer
        ' Number of entries in the file list, counting the parent as entry 1. Both branches read
        ' it as the fourth header field, so a child file's own list size is also known, though
        ' only the parent uses it below.
        Dim nowFileMojiRetu As Integer
        Dim bResult As Boolean = True
        ' The count arrays hold running totals per group. Slot sankakuGunCount+1 is made for this
        ' file while earlier slots are kept, since their totals mark where this file's triangles
        ' and edges begin.
        ReDim Preserve sankakuCount(sankakuGunCount + 1)
        ReDim Preserve henCount(sankakuGunCount + 1)
        Input(1, sankakuCount(sankakuGunCount + 1))
        Input(1, henCount(sankakuGunCount + 1))
        Input(1, titleCount)
        ' Turns this file's own count into an end index. For example, if earlier groups ended at
        ' triangle 10 and this file holds 5, the slot becomes 15 and triangles 11 to 15 are filled
        ' below.
        sankakuCount(sankakuGunCount + 1) += sankakuCount(sankakuGunCount)
        henCount(sankakuGunCount + 1) += henCount(sankakuGunCount)
        ' Grows the title status list only when it is too short to index titleCount. The loops
        ' below use indices 1 to titleCount.
        If statusTitle.Count - 1 < titleCount Then
            RedimObjectStatusClass(statusTitle, titleCount, False)
        End If
        ' The drawing status list must reach index sankakuGunCount, because the child branch
        ' checks that item's X and Y.
        If statusZumen.Count - 1 < sankakuGunCount Then
            RedimObjectStatusClass(statusZumen, sankakuGunCount, False)
        End If
        'データ集約作成情報(敷地面積集計表)
        If sankakuGunCount = 1 Then
            'データ集約作成情報(敷地面積集計表)
            RedimObjectStatusClass(statusHyou, 1, True)
            '設定ファイル
            Input(1, first)
            ' The first header field becomes the print status, going through ThatsNullInt before
            ' conversion.
            gePrintStatus = ConvertPrintStatus(ThatsNullInt(first))
            Input(1, Hyouki)
            LetSettingHyoukiToNew(Hyouki)
            Input(1, nowDataVer)
            Input(1, nowFileMojiRetu)
            'タイトル位置変更用ダミーデータ
            For i As Integer = 1 To 6
                Input(1, first)
            Next

            ' Fourteen fields per status record in this order. The child branch skips or reads the
            ' same fourteen.
            With statusZumen.Item(1)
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
                Input(1, .IroInner) '9.12 .Aka→.IroInner
                Input(1, .IroStyle)
            End With
            ' The table record reuses the drawing record layout, with Retusu and FromNum in the
            ' slots where the drawing record has colour fields. Its last field is dropped.
            With statusHyou.Item(1)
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
                Input(1, first)
            End With
            ' Four extra status records, fourteen fields each. The fourteenth field of each is
            ' dropped.
            For i As Integer = 1 To 4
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
                    Input(1, .IroInner) '9.12 .Aka→.IroInner
                    Input(1, first)
                End With
            Next i
            ' Twenty-eight consecutive fields are skipped here. The child branch skips the same
            ' count.
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            ' One fourteen-field record per title. The fifth, thirteenth and fourteenth fields are
            ' dropped.
            For i As Integer = 1 To titleCount
                With StatusTitle.Item(i)
                    Input(1, .X)
                    Input(1, .Y)
                    Input(1, .Sonota)
                    Input(1, .FontBold)
                    Input(1, first)
                    Input(1, .FontItalic)
                    Input(1, .FontName)
                    Input(1, .FontSize)
                    Input(1, .FontStrikethrough)
                    Input(1, .FontUnderline)
                    Input(1, .FontColor)
                    Input(1, .Angle)
                    Input(1, first)
                    Input(1, first)
                End With
            Next i
        Else
            ' Child header: ten fields, matching the parent's first field, Hyouki, data version,
            ' file count and six more fields. Only the fourth, the file count, is kept.
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, nowFileMojiRetu)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            ' A child sets its drawing position only if its slot has not been placed yet, meaning
            ' X and Y are both 0. HyoujiSettei is then set to 1. Otherwise the stored position
            ' wins and the fourteen fields are discarded.
            If statusZumen(sankakuGunCount).X = 0 And statusZumen(sankakuGunCount).Y = 0 Then
                With StatusZumen.Item(sankakuGunCount)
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
                    Input(1, .IroInner) '9.12 .Aka→.IroInner
                    Input(1, .IroStyle)
                    .HyoujiSettei = 1
                End With
            Else
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
            End If
            ' Skips the table record, fourteen fields, matching the parent's read of statusHyou
            ' item 1.
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            ' Skips the four extra status records, fourteen fields each.
            For i As Integer = 1 To 4
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
            Next i
            ' Skips the same twenty-eight fields the parent branch skips.
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)
            Input(1, first)

            ' Fourteen fields per title are discarded. The child keeps the title layout already
            ' loaded from the parent.
            For i As Integer = 1 To titleCount
                '20181116 敷地計、計以外読み捨て
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)

                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
                Input(1, first)
            Next
        End If
        '三角形情報
        SankakuRedim(sankakuCount(sankakuGunCount + 1))
        ' Reads only this file's triangles, in the index range after the previous group's total,
        ' so earlier groups stay intact.
        For i As Integer = sankakuCount(sankakuGunCount) + 1 To sankakuCount(sankakuGunCount + 1)
            With Sankaku(i)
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
                ' The two fields after Zure2 are read past unused.
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                ' Side lengths come from the vertices, not the file. Aka uses vertices 3 and 2, Ao
                ' uses vertices 1 and 3, and AkaAo uses vertices 1 and 2.
                .Aka = CalcDistance(.x3, .y3, .x2, .y2)
                .Ao = CalcDistance(.x1, .y1, .x3, .y3)
                .AkaAo = CalcDistance(.x1, .y1, .x2, .y2)
                ' The Akak and Aok values start as copies of the two offsets just read.
                .Akak = .Zure1
                .Aok = .Zure2
                ' Every newly loaded triangle has all fifteen of these three-element values set to
                ' zero. They come from nothing in the file, so no leftover values carry into later
                ' work.
                .SLA(0) = 0
                .SLA(1) = 0
                .SLA(2) = 0
                .SLL(0) = 0
                .SLL(1) = 0
                .SLL(2) = 0
                .SLT(0) = 0
                .SLT(1) = 0
                .SLT(2) = 0
                .SLX(0) = 0
                .SLX(1) = 0
                .SLX(2) = 0
                .SLY(0) = 0
                .SLY(1) = 0
                .SLY(2) = 0
                .SMX(0) = 0
                .SMX(1) = 0
                .SMX(2) = 0
                .SMY(0) = 0
                .SMY(1) = 0
                .SMY(2) = 0
            End With
        Next i
        '辺情報１
        ReDim Preserve Hen(henCount(sankakuGunCount + 1))
        ' Each edge record is five used fields followed by nine discarded ones.
        For i As Integer = henCount(sankakuGunCount) + 1 To henCount(sankakuGunCount + 1)
            With Hen(i)
                Input(1, .x1)
                Input(1, .y1)
                Input(1, .x2)
                Input(1, .y2)
                Input(1, .Pm)
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
                Input(1, first) '9.12 .Aka→.IroInner&.Aoをダミー
            End With
        Next i
        '集計表位置情報
        If sankakuGunCount = 1 Then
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
            '子ファイル、子々ファイルのファイル情報
            ReDim Preserve sankakuFile(nowFileMojiRetu)
            ' Each child entry is fourteen fields, and the last nine are dropped.
            For i As Integer = 2 To nowFileMojiRetu
                With sankakuFile(i)
                    Input(1, .AutoFileName)
                    Input(1, .AutoFilePath)
                    Input(1, .MensekiType)
                    Input(1, .NowFileName)
                    Input(1, .NowFilePath)
                    Input(1, first) '不使用
                    Input(1, first) '不使用
                    Input(1, first) '不使用
                    Input(1, first) '不使用
                    Input(1, first) '不使用
                    Input(1, first) '不使用
                    Input(1, first) '不使用
                    Input(1, first) '不使用
                    Input(1, first) '不使用
                End With
            Next i
            ' viewScale is 1 only while the extra table records and child files are loaded. It
            ' returns to 0 at the end of this branch.
            viewScale = 0
            ' The extra table records are optional. If they are absent, HyouSet builds the tables
            ' instead, from HyouKazu.
            If Not EOF(1) Then
                viewScale = 1
                If HyouKazu = 0 Then
                    ' With HyouKazu 0, the table count follows the file list. For nowFileMojiRetu
                    ' 3, the list is sized to 7 and items 5 to 7 are read.
                    RedimObjectStatusClass(statusHyou, nowFileMojiRetu * 2 + 1, False)
                    '統合表の数だけ追加
                    For i As Integer = nowFileMojiRetu + 2 To nowFileMojiRetu * 2 + 1
                        With statusHyou.Item(i)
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
                            Input(1, first) '不使用
                        End With
                    Next i
                Else
                    ' With HyouKazu set, the list is sized to 2*HyouKazu-1. For HyouKazu 3, that
                    ' gives 5, and items 4 and 5 are read.
                    RedimObjectStatusClass(statusHyou, HyouKazu * 2 - 1, False)
                    '統合表の数だけ追加
                    For i As Integer = HyouKazu + 1 To HyouKazu * 2 - 1

                        With statusHyou.Item(i)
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
                            Input(1, first) '不使用
                        End With
                    Next i
                End If
            Else
                HyouSet(HyouKazu)

            End If
            '読み込み終了
            If nowFileMojiRetu <> 1 Then
                For j As Integer = 2 To nowFileMojiRetu
                    ' This method reads only channel 1. The channel is closed before each child
                    ' load, and the parent file is not read again after the first pass.
                    FileClose(1)
                    ' The stored folder is tried first. Then comes the parent entry's folder with
                    ' the child's name, which finds children moved together with the parent.
                    If System.IO.File.Exists(sankakuFile(j).NowFilePath & sankakuFile(j).NowFileName) = True Then

                        bResult = FileLoad(sankakuFile(j).NowFilePath & sankakuFile(j).NowFileName, True, True, False)
                    ElseIf System.IO.File.Exists(sankakuFile(1).NowFilePath & sankakuFile(j).NowFileName) = True Then
                        bResult = FileLoad(sankakuFile(1).NowFilePath & sankakuFile(j).NowFileName, True, True, False)
                    Else
                        MsgBox("ファイルが存在しません。以下を確認してください｡" & vbCrLf _
                               & sankakuFile(j).NowFilePath & sankakuFile(j).NowFileName & "が見つかりません。" & vbCrLf _
                               & "削除された、もしくは移動されたと思われます。", , gsMessageboxTitle)
                        bResult = False
                    End If
                    '合計図呼び出し失敗の場合
                    If bResult = False Then
                        Exit For
                    End If
                Next j
                ' bChildFile is only ever set to False, and only when a child failed. On success,
                ' it keeps the value the caller passed in.
                If bResult = False Then bChildFile = False
            End If
            ' The tables are rebuilt after the children are loaded. On the path with no extra
            ' table records, this is HyouSet's second call for the same HyouKazu.
            HyouSet(HyouKazu)

            viewScale = 0
        End If


        ' Runs for parent and child groups alike, once all triangles of this group are in place.
        TriangleNameTuke()

        ' Under Resume Next, a failed read just moves on to the next statement. Clearing the error
        ' keeps it from reaching the caller, and the return value reflects only whether the child
        ' files loaded.
        If Err.Number <> 0 Then Err.Clear()
        Return bResult
    End Function

End Module
