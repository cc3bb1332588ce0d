Option Strict Off
Option Explicit On

Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports VB = Microsoft.VisualBasic

Partial Module mdlSankaku

    Private Sub FileLoadVer101()

        On Error Resume Next
        Dim s As String = ""
        Dim i As Integer

        'UPGRADE_WARNING: 配列 sankakuCount の下限は 1 から 0 に変わりました。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AA96-475D-8F8D-CCC3531FF357"' をクリックしてください。
        ReDim Preserve sankakuCount(sankakuGunCount + 1)
        'UPGRADE_WARNING: 配列 henCount の下限は 1 から 0 に変わりました。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AA96-475D-8F8D-CCC3531FF357"' をクリックしてください。
        ReDim Preserve henCount(sankakuGunCount + 1)

        'File load for VERSION 1.01 ****************************************

        Input(1, sankakuCount(sankakuGunCount + 1))

        Input(1, henCount(sankakuGunCount + 1))

        Input(1, titleCount)

        sankakuCount(sankakuGunCount + 1) = sankakuCount(sankakuGunCount + 1) + sankakuCount(sankakuGunCount)

        henCount(sankakuGunCount + 1) = henCount(sankakuGunCount + 1) + henCount(sankakuGunCount)

        '20160514 標題リストは単数なので、可変数でRedimする
        RedimObjectStatusClass(statusTitle, titleCount, False)

        '20160514 sankakuGunCount抜けてました
        RedimObjectStatusClass(statusHyou, sankakuGunCount, False)
        RedimObjectStatusClass(statusZumen, sankakuGunCount, False)

        '20200219 高速版では、標題リストは単数なので、初期配列の要素0をbCanDelete=Trueにする必要は無い

        If statusTitle.Count - 1 < titleCount Then
            RedimObjectStatusClass(statusTitle, titleCount, False)
        End If

        If statusZumen.Count - 1 < sankakuGunCount Then
            RedimObjectStatusClass(statusZumen, sankakuGunCount, False)
        End If

        If sankakuGunCount = 1 Then
            Input(1, s)
            gePrintStatus = ConvertPrintStatus(ThatsNullInt(s))

            Input(1, Hyouki)
            LetSettingHyoukiToNew(Hyouki)

            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)

            '表示？
            Dim z As ClassObjectStatus = statusZumen(1)
            Input(1, z.X)
            Input(1, z.Y)
            Input(1, z.Sonota)
            Input(1, z.FontBold)
            Input(1, s)
            Input(1, z.FontItalic)
            Input(1, z.FontName)
            Input(1, z.FontSize)
            Input(1, z.FontStrikethrough)
            Input(1, z.FontUnderline)
            Input(1, z.FontColor)
            Input(1, z.Angle)
            Input(1, s)
            Input(1, s)

            z = Nothing

            '表示？
            Dim h As ClassObjectStatus = statusHyou(1)
            Input(1, h.X)
            Input(1, h.Y)
            Input(1, h.Sonota)
            Input(1, h.FontBold)
            Input(1, s)
            Input(1, h.FontItalic)
            Input(1, h.FontName)
            Input(1, h.FontSize)
            Input(1, h.FontStrikethrough)
            Input(1, h.FontUnderline)
            Input(1, h.FontColor)
            Input(1, h.Angle)
            Input(1, s)
            Input(1, s)
            h = Nothing


            'コメント1
            'コメント1名
            'コメント2
            'コメント2名

            For i = 1 To 4
                Dim e As ClassObjectStatus = statusEtc(i)
                Input(1, e.X)
                Input(1, e.Y)
                Input(1, e.Sonota)
                Input(1, e.FontBold)

                Input(1, e.IroOuter)

                'フォント関連
                Input(1, e.FontItalic)
                Input(1, e.FontName)
                Input(1, e.FontSize)
                Input(1, e.FontStrikethrough)
                Input(1, e.FontUnderline)
                Input(1, e.FontColor)
                Input(1, e.Angle)

                Input(1, s)
                Input(1, s)
                e = Nothing
            Next
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)


            For i = 1 To titleCount
                Dim t As ClassObjectStatus = statusTitle(i)
                Input(1, t.X)
                Input(1, t.Y)
                Input(1, t.Sonota)
                Input(1, t.FontBold)
                Input(1, s)
                Input(1, t.FontItalic)
                Input(1, t.FontName)
                Input(1, t.FontSize)
                Input(1, t.FontStrikethrough)
                Input(1, t.FontUnderline)
                Input(1, t.FontColor)
                Input(1, t.Angle)
                Input(1, s)
                Input(1, s)
                t = Nothing
            Next
        Else
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Input(1, s)
            Dim z As ClassObjectStatus = statusZumen(sankakuGunCount)
            Input(1, z.X)
            Input(1, z.Y)
            Input(1, z.Sonota)
            Input(1, z.FontBold)
            Input(1, s)
            Input(1, z.FontItalic)
            Input(1, z.FontName)
            Input(1, z.FontSize)
            Input(1, z.FontStrikethrough)
            Input(1, z.FontUnderline)
            Input(1, z.FontColor)
            Input(1, z.Angle)
            Input(1, s)
            Input(1, s)
            z = Nothing

            Dim h As ClassObjectStatus = statusHyou(sankakuGunCount)
            Input(1, h.X)
            Input(1, h.Y)
            Input(1, h.Sonota)
            Input(1, h.FontBold)
            Input(1, s)
            Input(1, h.FontItalic)
            Input(1, h.FontName)
            Input(1, h.FontSize)
            Input(1, h.FontStrikethrough)
            Input(1, h.FontUnderline)
            Input(1, h.FontColor)
            Input(1, h.Angle)
            Input(1, s)
            Input(1, s)
            h = Nothing

            For i = 3 To 8
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
            Next

            For i = 1 To titleCount
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
                Input(1, s)
            Next
        End If

        SankakuRedim(sankakuCount(sankakuGunCount + 1))

        For i = sankakuCount(sankakuGunCount) + 1 To sankakuCount(sankakuGunCount + 1)
            Dim sk As ClassSankaku = Sankaku(i)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.Bangou0)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.x1)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.y1)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.x2)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.y2)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.x3)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.y3)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.Comment1)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.Comment2)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.MotoHen)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.Zure1)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, sk.Zure2)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, s)
            ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
            Input(1, s)


            sk.Aka = CalcDistance(sk.x3, sk.y3, sk.x2, sk.y2)
            sk.Ao = CalcDistance(sk.x1, sk.y1, sk.x3, sk.y3)
            sk.AkaAo = CalcDistance(sk.x1, sk.y1, sk.x2, sk.y2)

            sk.Akak = sk.Zure1
            sk.Aok = sk.Zure2

            '仮仮対応：長さは0
            sk.SLA(0) = 0
            sk.SLA(1) = 0
            sk.SLA(2) = 0
            sk.SLL(0) = 0
            sk.SLL(1) = 0
            sk.SLL(2) = 0
            sk.SLT(0) = 0
            sk.SLT(1) = 0
            sk.SLT(2) = 0

            sk.SLY(0) = 0
            sk.SLY(1) = 0
            sk.SLY(2) = 0

            sk.SMX(0) = 0
            sk.SMX(1) = 0
            sk.SMX(2) = 0

            sk.SMY(0) = 0
            sk.SMY(1) = 0
            sk.SMY(2) = 0
        Next

        'UPGRADE_WARNING: 配列 Hen の下限は 1 から 0 に変わりました。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AA96-475D-8F8D-CCC3531FF357"' をクリックしてください。
        ReDim Preserve Hen(henCount(sankakuGunCount + 1))
        For i = henCount(sankakuGunCount) + 1 To henCount(sankakuGunCount + 1)
            With Hen(i)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .x1)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .y1)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .x2)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .y2)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Pm)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, s)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, s)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, s)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, s)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, s)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, s)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, s)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, s)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, s)
            End With
        Next

        If sankakuGunCount = 1 Then
            With HyouPos(1)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col1Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col2Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col2Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col3Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col3Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col4Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col4Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col5Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col5Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col6Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col6Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .TotalWidth)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .RowHeight)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, HyouKazu)
            End With
        Else
            With HyouPos(sankakuGunCount)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col1Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col2Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col2Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col3Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col3Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col4Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col4Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col5Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col5Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col6Left)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .Col6Text)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .TotalWidth)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, .RowHeight)
                ' UPGRADE_WARNING: バッファー I/O の使用に注意してください。 MoveNext、EOF、Loc、Seek、LOF 関数および LSet、FileGetString、FilePutObject、および Get ステートメントを使用するコードを更新する必要があります。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A1BA6174-84FB-4F57-A79A-461AD8354D11"' をクリックしてください。
                Input(1, HyouKazu)
            End With
        End If

        HyouSet(HyouKazu)

        TriangleNameTuke()

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

End Module
