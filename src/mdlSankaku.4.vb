' Reads one more triangle group from the already open file number 1 and appends its triangles and
' edges after those of earlier groups. sankakuCount and henCount hold cumulative end indexes per
' group, so slot sankakuGunCount+1 is grown, filled from the file and then offset by the previous
' slot, and the triangle and edge loops cover exactly the new index range. The first group keeps
' print status, notation, drawing title, lot column, extra-text and per-title settings. Later
' groups keep only their drawing title and lot column records and skip the rest. Every read runs
' under On Error Resume Next, and the routine ends by telling the user that this layout carries no
' table settings.
#Region "Option / Import" '------------------------------------------------------------------------------------------------------------


Imports System.Reflection
Imports C1.C1Excel

#End Region 'Option / Import ----------------------------------------------------------------------------------------------


Partial Module mdlSankaku

#Region "変数" '------------------------------------------------------------------------------------------------------------

    '印刷用

#End Region '変数 ---------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Callers must open file 1 and set sankakuGunCount to the group being loaded first, because
    ''' sankakuCount(sankakuGunCount) is taken as the end index of all earlier triangles.
    ''' </summary>
    Private Sub FileLoadVer100()

        ' A failing Input, such as a read past end of file, is skipped and the next statement
        ' runs, so a short file leaves the remaining fields unfilled instead of stopping the load.
        On Error Resume Next

        Dim work As String

        work = ""


        ' Preserve keeps the cumulative counts of earlier groups, and the new slot is filled from
        ' the file below.
        ReDim Preserve sankakuCount(sankakuGunCount + 1)

        ReDim Preserve henCount(sankakuGunCount + 1)

        Input(1, sankakuCount(sankakuGunCount + 1))
        Input(1, henCount(sankakuGunCount + 1))

        Input(1, titleCount)

        ' Turns the per-group counts into cumulative end indexes. If earlier groups end at
        ' triangle 5 and the file gives 3, the slot becomes 8 and triangles 6 to 8 are read below;
        ' edges follow the same rule.
        sankakuCount(sankakuGunCount + 1) = sankakuCount(sankakuGunCount + 1) + sankakuCount(sankakuGunCount)
        henCount(sankakuGunCount + 1) = henCount(sankakuGunCount + 1) + henCount(sankakuGunCount)


        ' statusTitle is sized by the title count and the other two by the group count, so index
        ' sankakuGunCount exists for the reads in the else branch.
        RedimObjectStatusClass(statusTitle, titleCount, False)
        RedimObjectStatusClass(statusHyou, sankakuGunCount, False)
        RedimObjectStatusClass(statusZumen, sankakuGunCount, False)

        Dim i As ClassObjectStatus


        ' Both branches consume the same number of fields: eight header fields, two twelve-field
        ' records, 72 extra-text fields and twelve per title. The stream therefore stays aligned
        ' for the triangle data whichever branch runs.
        If sankakuGunCount = 1 Then

            Input(1, work)        'DataKubun

            ' The data-kind field is read as text and passed through ThatsNullInt before
            ' ConvertPrintStatus sets the global print status from it.
            gePrintStatus = ConvertPrintStatus(ThatsNullInt(work))

            Input(1, Hyouki)

            LetSettingHyoukiToNew(Hyouki)


            ' work only receives fields that are skipped; these six scale and line values are
            ' discarded.
            Input(1, work)        'bscale
            Input(1, work)        'shown
            Input(1, work)        'ecent
            Input(1, work)        'nwline
            Input(1, work)        'swline
            Input(1, work)        'ecunit


            '図面表題
            i = statusZumen(1)

            ' Each status record is twelve fields in a fixed order, and the Font_alpha slot is
            ' read and dropped.
            Input(1, i.X)     '＜ 横位置
            Input(1, i.Y)     '＜ 縦位置

            Input(1, i.Sonota)   'その他

            Input(1, i.FontBold)   '太字
            Input(1, work)        'Font_alpha
            Input(1, i.FontItalic) '斜体
            Input(1, i.FontName)   'フォント名
            Input(1, i.FontSize) 'ポイントサイズ

            Input(1, i.FontStrikethrough) '取り消し線
            Input(1, i.FontUnderline) '下線

            Input(1, i.FontColor)   'カラー

            Input(1, i.Angle)     '文字列の方向

            i = Nothing

            '地番欄
            i = statusHyou(1)

            Input(1, i.X)     '＜ 横位置
            Input(1, i.Y)     '＜ 縦位置

            Input(1, i.Sonota)   'その他

            Input(1, i.FontBold)   '太字
            Input(1, work)        'Font_alpha
            Input(1, i.FontItalic) '斜体
            Input(1, i.FontName)   'フォント名
            Input(1, i.FontSize) 'ポイントサイズ

            Input(1, i.FontStrikethrough) '取り消し線
            Input(1, i.FontUnderline) '下線

            Input(1, i.FontColor)   'カラー

            Input(1, i.Angle)     '文字列の方向

            i = Nothing


            'その他の文字列
            For DrawCount As Integer = 1 To 4

                ' statusEtc is not resized in this routine, so entries 1 to 4 must already exist.
                i = statusEtc(DrawCount)

                Input(1, i.X)     '＜ 横位置
                Input(1, i.Y)     '＜ 縦位置

                Input(1, i.Sonota)   'その他

                Input(1, i.FontBold)   '太字

                ' In these records, the slot that holds Font_alpha in the other records is read
                ' into IroOuter.
                Input(1, i.IroOuter)   '色枠

                Input(1, i.FontItalic) '斜体
                Input(1, i.FontName)   'フォント名
                Input(1, i.FontSize) 'ポイントサイズ

                Input(1, i.FontStrikethrough) '取り消し線
                Input(1, i.FontUnderline) '下線

                Input(1, i.FontColor)   'カラー

                Input(1, i.Angle)     '文字列の方向

                i = Nothing

            Next


            ' These twenty-four position and offset fields are skipped so that the title records
            ' that follow start at the right place.
            Input(1, work)        'ecbunsi-x
            Input(1, work)        'ecbunsi-y
            Input(1, work)        'scbunsi-x
            Input(1, work)        'scbunsi-y
            Input(1, work)        'ecbunbo-x
            Input(1, work)        'ecbunbo-y
            Input(1, work)        'scbunbo-x
            Input(1, work)        'scbunbo-y
            Input(1, work)        'migi_x
            Input(1, work)        'migi_y
            Input(1, work)        'hidari_x
            Input(1, work)        'hidari_y
            Input(1, work)
            Input(1, work)
            Input(1, work)
            Input(1, work)
            Input(1, work)
            Input(1, work)
            Input(1, work)
            Input(1, work)
            Input(1, work)
            Input(1, work)
            Input(1, work)
            Input(1, work)

            ' Reads one twelve-field record per title into statusTitle(1) to
            ' statusTitle(titleCount); a title count of zero reads none.
            For c2 As Integer = 1 To titleCount

                'タイトル
                i = statusTitle(c2)

                Input(1, i.X)     '＜ 横位置
                Input(1, i.Y)     '＜ 縦位置

                Input(1, i.Sonota)   'その他

                Input(1, i.FontBold)   '太字
                Input(1, work)        'Font_alpha
                Input(1, i.FontItalic) '斜体
                Input(1, i.FontName)   'フォント名
                Input(1, i.FontSize) 'ポイントサイズ

                Input(1, i.FontStrikethrough) '取り消し線
                Input(1, i.FontUnderline) '下線

                Input(1, i.FontColor)   'カラー

                Input(1, i.Angle)     '文字列の方向

                i = Nothing

            Next c2


        Else

            ' Later groups skip all eight header fields, so print status and notation stay as the
            ' first group set them.
            Input(1, work)        'DataKubun
            Input(1, work)        'bscale
            Input(1, work)        'shown
            Input(1, work)        'ecent
            Input(1, work)        'nwline
            Input(1, work)        'swline
            Input(1, work)        'ecunit
            Input(1, work)        'pa_alpha

            '図面表題
            i = statusZumen(sankakuGunCount)

            ' The record is stored at index sankakuGunCount, the group being loaded.
            Input(1, i.X)     '＜ 横位置
            Input(1, i.Y)     '＜ 縦位置

            Input(1, i.Sonota)   'その他

            Input(1, i.FontBold)   '太字
            Input(1, work)        'Font_alpha
            Input(1, i.FontItalic) '斜体
            Input(1, i.FontName)   'フォント名
            Input(1, i.FontSize) 'ポイントサイズ

            Input(1, i.FontStrikethrough) '取り消し線
            Input(1, i.FontUnderline) '下線

            Input(1, i.FontColor)   'カラー

            Input(1, i.Angle)     '文字列の方向

            i = Nothing

            '地番欄
            i = statusHyou(sankakuGunCount)

            Input(1, i.X)     '＜ 横位置
            Input(1, i.Y)     '＜ 縦位置

            Input(1, i.Sonota)   'その他

            Input(1, i.FontBold)   '太字
            Input(1, work)        'Font_alpha
            Input(1, i.FontItalic) '斜体
            Input(1, i.FontName)   'フォント名
            Input(1, i.FontSize) 'ポイントサイズ

            Input(1, i.FontStrikethrough) '取り消し線
            Input(1, i.FontUnderline) '下線

            Input(1, i.FontColor)   'カラー

            Input(1, i.Angle)     '文字列の方向

            i = Nothing


            'その他の文字列
            For c As Integer = 3 To 8

                ' Six blocks of twelve discarded fields take the place of the 72 extra-text fields
                ' that the first group reads.
                Input(1, work)        'hyouji
                Input(1, work)
                Input(1, work)        'moji_x
                Input(1, work)        'moji_y
                Input(1, work)
                Input(1, work)
                Input(1, work)
                Input(1, work)
                Input(1, work)
                Input(1, work)
                Input(1, work)
                Input(1, work)


            Next c


            ' For later groups each title's twelve fields are discarded, so statusTitle receives
            ' no values from them.
            For c2 As Integer = 1 To titleCount

                Input(1, work)        'DataKubun
                Input(1, work)        'bscale
                Input(1, work)        'shown
                Input(1, work)        'ecent
                Input(1, work)        'nwline
                Input(1, work)        'swline
                Input(1, work)        'ecunit
                Input(1, work)        'pa_alpha
                Input(1, work)        'pos_x
                Input(1, work)        'pos_y


                Input(1, work)        'pa_sita
                Input(1, work)        'pa_sita-sa

            Next c2

        End If


        ' Sized to the new cumulative total before the loop below indexes up to it.
        SankakuRedim(sankakuCount(sankakuGunCount + 1))

        '-------------------------------------------------------------------------


        For bb As Integer = sankakuCount(sankakuGunCount) + 1 To sankakuCount(sankakuGunCount + 1)


            With Sankaku(bb)

                ' Each triangle record is twelve fields: number, three vertex pairs, two comments,
                ' MotoHen and two Zure values.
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


                ' Side lengths come from the vertices: Aka joins vertices 3 and 2, Ao joins 1 and
                ' 3, and AkaAo joins 1 and 2.
                .Aka = CalcDistance(CDbl(.x3), CDbl(.y3), CDbl(.x2), CDbl(.y2))
                .Ao = CalcDistance(CDbl(.x1), CDbl(.y1), CDbl(.x3), CDbl(.y3))
                .AkaAo = CalcDistance(CDbl(.x1), CDbl(.y1), CDbl(.x2), CDbl(.y2))

                ' The Zure values read from the file are copied into Akak and Aok.
                .Akak = .Zure1
                .Aok = .Zure2

                '----- 20061130 ---------------------------------------------------------------------------
                '1：宅地 2：農地 3：山林
                .SLA(0) = 0
                ' None of the SL and SM arrays is in the file layout, so indexes 0 to 2 of each
                ' are zeroed for every loaded triangle.
                .SLA(1) = 0
                .SLA(2) = 0

                .SLL(0) = 0
                .SLL(1) = 0
                .SLL(2) = 0

                .SLT(0) = 0
                .SLT(1) = 0
                .SLT(2) = 0


                .SLY(0) = 0
                .SLY(1) = 0
                .SLY(2) = 0

                .SMX(0) = 0
                .SMX(1) = 0
                .SMX(2) = 0

                .SMY(0) = 0
                .SMY(1) = 0
                .SMY(2) = 0

                '------------------------------------------------------------------------------------------

            End With

        Next bb



        '変の表題-------------------------------------------------


        ReDim Preserve Hen(henCount(sankakuGunCount + 1))

        ' Edges use the same cumulative range as triangles, and ReDim Preserve keeps the edges of
        ' earlier groups.
        For dd As Integer = henCount(sankakuGunCount) + 1 To henCount(sankakuGunCount + 1)

            With Hen(dd)

                Input(1, .x1)
                Input(1, .y1)
                Input(1, .x2)
                Input(1, .y2)

                Input(1, .Pm)

                ' Seven trailing fields per edge are read and dropped, which makes each edge
                ' record twelve fields.
                Input(1, work)
                Input(1, work)
                Input(1, work)
                Input(1, work)
                Input(1, work)
                Input(1, work)
                Input(1, work)

            End With

        Next dd


        ' Runs only after both the triangle and edge ranges of the new group are in place.
        TriangleNameTuke()


        ' Nothing above returns early, so this notice appears on every call. It tells the user
        ' that table settings are not stored in this layout.
        MsgBox("表の設定が保存されていないバージョンです。", vbOKOnly, gsMessageboxTitle)

        ' Clears any error left behind by the reads that were skipped.
        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

End Module
