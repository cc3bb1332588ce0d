' Writes the whole in-memory drawing state into an SQLite file as one transaction: numeric and
' text settings, table column widths, table cell text, per-group file info, display status
' records, triangles, edges and frame items. Each table is emptied with DELETE and then refilled
' with one INSERT per record, so a save replaces the file's earlier rows rather than merging with
' them. Values come from module-level globals and arrays shared with the rest of the program, plus
' the three counts and version string passed in. SQL text is built by concatenation, and text
' passed through Replace has each single quote doubled. Under On Error Resume Next a failing
' statement is skipped and the remaining steps, including commit and close, still run.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports C1.C1Excel
Imports C1.C1Pdf
Imports C1.Win.C1FlexGrid
Partial Module mdlSankaku

    ''' <summary>
    ''' ファイル保存 Ver2.00
    ''' </summary>
    ''' <param name="sHozonDummy">保存ファイル名</param>
    ''' <param name="Hn">変の数</param>
    ''' <param name="Sn">座標の数</param>
    ''' <param name="Tn">タイトル数</param>
    ''' <param name="sFileVersion">ヘロン３がセーブするバージョン</param>
    ''' <remarks></remarks>
    Private Sub FileSaveVer200(ByVal sHozonDummy As String, ByVal Hn As Integer, ByVal Sn As Integer, ByVal Tn As Integer, ByVal sFileVersion As String)

        ' From here on any runtime error sends execution to the next statement, so later INSERTs,
        ' CommitTrans and ConnectionClose still run after one statement fails; Err is cleared at
        ' the end of the routine.
        On Error Resume Next

        ' The save path is used as the connection target, and the transaction begun here stays
        ' open until CommitTrans, so every DELETE and INSERT below is committed together.
        Dim clsDb As New ClassHandleDatabase
        clsDb.ConnectionPath = sHozonDummy
        clsDb.ConnectionOpen("FileSave")
        clsDb.BeginTrans()

        ' Setting is a name/value table: numeric items go into DataValue unquoted, text items into
        ' DataString quoted, with any ' doubled, so ab'c is written as 'ab''c'.
        clsDb.Execute("DELETE FROM Setting")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataString)VALUES('FileVersion','" & Replace(sFileVersion, "'", "''") & "')")
        ' Sn is stored under SankakuCount and Hn under HenCount; the parameter order (Hn, Sn, Tn)
        ' differs from the row order here.
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('SankakuCount'," & Sn & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('HenCount'," & Hn & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('TitleCount'," & Tn & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('PrintStatus'," & gePrintStatus & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('Hyouki'," & Hyouki & ")")

        '2008/01/01 Added
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('SankakuGunCount'," & sankakuGunCount & ")")
        '2008/01/03 Added
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('PreviewInputScale'," & previewInputScale & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('PreviewViewScale'," & previewViewScale & ")")
        ' Rounding position and method are saved separately for line values and for area values,
        ' four rows in all.
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('RoundPos'," & gnRoundPosLine & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('RoundMethod'," & gnRoundMethodLine & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('RoundPosArea'," & gnRoundPosArea & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('RoundMethodArea'," & gnRoundMethodArea & ")")
        '線幅は編集画面から取得したデータを設定するように変更（２００８．１０．２０．）
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('LineWidth'," & gwLineWidth & ")")
        ' Both the width value and its millimetre form are saved, each as its own row.
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('LineWidthMM'," & gwLineWidthMM & ")")

        '図形名称括弧
        clsDb.Execute("INSERT INTO Setting(SettingName,DataString)VALUES('SankakuNameKakko','" & Replace(gsSankakuNameKakko, "'", "''") & "')")
        '三角形頂点表示（２０１０．０９．２７．）
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('SankakuBangouDisplay'," & ThatsNullInt(geSankakuBangouPrinter) & ")")
        '変印刷関連（２０１５．０５．２２．）
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('HenDisplay'," & ThatsNullInt(geHenPrinter) & ")")

        'DXF出力ファイル名
        clsDb.Execute("INSERT INTO Setting(SettingName,DataString)VALUES('DxfFilePath','" & Replace(gsDxfFilePath, "'", "''") & "')")
        'Export Xlsファイル出力名
        clsDb.Execute("INSERT INTO Setting(SettingName,DataString)VALUES('XlsFilePath','" & Replace(gsXlsFilePath, "'", "''") & "')")
        'PDF出力ファイル名
        clsDb.Execute("INSERT INTO Setting(SettingName,DataString)VALUES('PdfFilePath','" & Replace(gsPdfFilePath, "'", "''") & "')")
        'SFC出力ファイル名
        clsDb.Execute("INSERT INTO Setting(SettingName,DataString)VALUES('SfcFilePath','" & Replace(gsSfcFilePath, "'", "''") & "')")

        '2008/12/18 Added
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('Layouted','" & ThatsNullInt(IIf(gbLayouted, 1, 0)).ToString & "')")
        '2009/01/26 Added
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('PrintPaperHeight'," & frmPreview.prnSetup.PageSettings.PaperSize.Height & ")")
        ' Paper height and width come from the preview form's PageSettings.PaperSize, which .NET
        ' reports in hundredths of an inch; the landscape flag below is stored as 1 or 0.
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('PrintPaperWidth'," & frmPreview.prnSetup.PageSettings.PaperSize.Width & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('PrintPaperKind'," & frmPreview.prnSetup.PageSettings.PaperSize.Kind & ")")
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('PrintLandscape'," & (IIf(frmPreview.prnSetup.PageSettings.Landscape, "1", "0")).ToString & ")")

        Dim i As Integer
        ' One row per group, with the index appended to the name, so sankakuCount(3) becomes
        ' SankakuCounts3; index 0 is not written, and an array whose upper bound is 0 adds no
        ' rows.
        For i = 1 To UBound(sankakuCount)
            clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('SankakuCounts" & i.ToString & "'," & sankakuCount(i).ToString & ")")
        Next i

        For i = 1 To UBound(henCount)
            ' The prefix is stored exactly as written, with a lowercase h, so any reader looking
            ' up these names must use henCounts.
            clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('henCounts" & i.ToString & "'," & henCount(i).ToString & ")")
        Next


        ' HyouKazu goes into DataValue and the upper bound of Hyou into DataString of the same
        ' row; UBound(Hyou) is saved again later as HyouNakamiUBound.
        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue,DataString)VALUES('HyouKazu'," & HyouKazu & ",'" & UBound(Hyou) & "')")
        Dim aStr, aFld As String
        Dim j As Integer
        Dim sc As Integer
        Dim n As Integer

        clsDb.Execute("DELETE FROM HyoWidth")

        '表の幅
        aFld = "HyoId, Col0, Col1, Col2, Col3, Col4, Col5, Col6, Col7, Col8, Col9, Col10, Col11, Col12, Col13"
        ' The 15 values are joined by position into HyoId and Col0..Col13, so Col0 receives
        ' Col1Left, Col1 receives Col1Text and so on, with TotalWidth in Col12 and RowHeight in
        ' Col13; nothing is quoted, so each value has to render as a SQL literal.
        For i = 1 To UBound(HyouPos)
            aStr = String.Join(",", {i.ToString, HyouPos(i).Col1Left, HyouPos(i).Col1Text, HyouPos(i).Col2Left, HyouPos(i).Col2Text _
                      , HyouPos(i).Col3Left, HyouPos(i).Col3Text, HyouPos(i).Col4Left, HyouPos(i).Col4Text, HyouPos(i).Col5Left, HyouPos(i).Col5Text _
                      , HyouPos(i).Col6Left, HyouPos(i).Col6Text, HyouPos(i).TotalWidth, HyouPos(i).RowHeight})
            clsDb.Execute("INSERT INTO HyoWidth(" & aFld & ")VALUES(" & aStr & ")")
        Next i


        clsDb.Execute("DELETE FROM FileInfo")
        aFld = "FileId, AutoFileName, AutoFilePath, MensekiType, NowFileName, NowFilePath"
        ' One FileInfo row per group, with ids 1 to sankakuGunCount; MensekiType is written
        ' unquoted, and the four name and path strings are quoted after passing through ThatsNull.
        sc = sankakuGunCount
        For i = 1 To sc
            With sankakuFile(i)
                aStr = i.ToString & ",'" & ThatsNull(.AutoFileName) & "','" & ThatsNull(.AutoFilePath) & "'," & .MensekiType _
                & ",'" & ThatsNull(.NowFileName) & "','" & ThatsNull(.NowFilePath) & "'"
                clsDb.Execute("INSERT INTO FileInfo(" & aFld & ")VALUES(" & aStr & ")")

            End With
        Next

        clsDb.Execute("INSERT INTO Setting(SettingName,DataValue)VALUES('HyouNakamiUBound'," & UBound(Hyou) & ")")
        With clsDb
            clsDb.Execute("DELETE FROM HyoText")
            aFld = "HyoId, HyoNumber, Col1, Col2, Col3, Col4, Col5, Col6"
            ' Each table i gets a header row with HyoNumber -1 whose Col1 holds its row count,
            ' followed by its rows numbered from 0; table 3 with 2 rows gives (3,-1,2,0,0,0,0,0),
            ' then (3,0,...) and (3,1,...).
            For i = 1 To UBound(Hyou)
                aStr = String.Join(",", {i.ToString, -1, Hyou(i).Rows, 0, 0, 0, 0, 0})
                clsDb.Execute("INSERT INTO HyoText(" & aFld & ")VALUES(" & aStr & ")")
                For j = 0 To Hyou(i).Rows - 1
                    ' The cells Num, A, B, C, Total and Outline fill Col1 to Col6 in that order,
                    ' each quoted with single quotes doubled.
                    aStr = i.ToString & "," & j.ToString & ",'" & Replace(Hyou(i).Item(j).Num, "'", "''") & "','" & Replace(Hyou(i).Item(j).A, "'", "''") & "','" & Replace(Hyou(i).Item(j).B, "'", "''") _
                          & "','" & Replace(Hyou(i).Item(j).C, "'", "''") & "','" & Replace(Hyou(i).Item(j).Total, "'", "''") & "','" & Replace(Hyou(i).Item(j).Outline, "'", "''") & "'"
                    clsDb.Execute("INSERT INTO HyoText(" & aFld & ")VALUES(" & aStr & ")")
                Next
            Next
            ' HyouSoukatu uses the same header-then-rows layout under HyoId -1, which keeps it
            ' apart from the numbered tables that start at 1.
            aStr = String.Join(",", New Object() {-1, -1, HyouSoukatu.Rows, 0, 0, 0, 0, 0})
            clsDb.Execute("INSERT INTO HyoText(" & aFld & ")VALUES(" & aStr & ")")
            For j = 0 To HyouSoukatu.Rows - 1
                aStr = -1 & "," & j.ToString & ",'" & Replace(HyouSoukatu.Item(j).Num, "'", "''") & "','" & Replace(HyouSoukatu.Item(j).A, "'", "''") & "','" & Replace(HyouSoukatu.Item(j).B, "'", "''") _
                      & "','" & Replace(HyouSoukatu.Item(j).C, "'", "''") & "','" & Replace(HyouSoukatu.Item(j).Total, "'", "''") & "','" & Replace(HyouSoukatu.Item(j).Outline, "'", "''") & "'"
                clsDb.Execute("INSERT INTO HyoText(" & aFld & ")VALUES(" & aStr & ")")
            Next

            ' HyouKoujyo follows the same layout under HyoId -2.
            aStr = String.Join(",", New Object() {-2, -1, HyouKoujyo.Rows, 0, 0, 0, 0, 0})
            clsDb.Execute("INSERT INTO HyoText(" & aFld & ")VALUES(" & aStr & ")")
            For j = 0 To HyouKoujyo.Rows - 1
                aStr = -2 & "," & j.ToString & ",'" & Replace(HyouKoujyo.Item(j).Num, "'", "''") & "','" & Replace(HyouKoujyo.Item(j).A, "'", "''") & "','" & Replace(HyouKoujyo.Item(j).B, "'", "''") _
                      & "','" & Replace(HyouKoujyo.Item(j).C, "'", "''") & "','" & Replace(HyouKoujyo.Item(j).Total, "'", "''") & "','" & Replace(HyouKoujyo.Item(j).Outline, "'", "''") & "'"
                clsDb.Execute("INSERT INTO HyoText(" & aFld & ")VALUES(" & aStr & ")")
            Next


        End With

        With clsDb
            clsDb.Execute("DELETE FROM Etc")
            ' Every status record writes these 21 columns in this order. EtcId shows the source: 1
            ' for statusZumen(1), 2 for statusHyou(1), 4 to 7 for statusEtc(1..4), and 100+i,
            ' 200+i and 300+i for later zumen, hyou and title entries. Explain holds a matching
            ' label such as Zumen1 or Title5.
            aFld = "EtcId, X, Y, Sonota, FntBold, IroOuter, FntItalic, FntName, FntSize, FntStrikethrough, FntUnderline, FntColor, Angle" _
                           & ", IroInner, IroStyle, HyoujiSettei, Tekiyo, Explain, Retusu, Menseki, FromNum"
            With statusZumen(1)
                ' Booleans are written as 1 or 0, and Sonota, FontName and Tekiyo are quoted after
                ' passing through ThatsNull.
                aStr = "1," & .X & "," & .Y & ",'" & ThatsNull(.Sonota) & "'," & (IIf(.FontBold, "1", "0")).ToString & "," & .IroOuter _
                        & "," & (IIf(.FontItalic, "1", "0")).ToString & ",'" & ThatsNull(.FontName) & "'," & .FontSize & "," & (IIf(.FontStrikethrough, "1", "0")).ToString _
                        & "," & (IIf(.FontUnderline, "1", "0")).ToString & "," & .FontColor & "," & .Angle _
                        & "," & .IroInner & "," & .IroStyle & "," & .HyoujiSettei & ",'" & ThatsNull(.Tekiyo) & "','Zumen1'" _
                        & "," & .Retusu & "," & .Menseki & "," & .FromNum
                clsDb.Execute("INSERT INTO Etc(" & aFld & ")VALUES(" & aStr & ")")
            End With
            With statusHyou(1)
                aStr = "2," & .X & "," & .Y & ",'" & ThatsNull(.Sonota) & "'," & (IIf(.FontBold, "1", "0")).ToString & "," & .IroOuter _
                        & "," & (IIf(.FontItalic, "1", "0")).ToString & ",'" & ThatsNull(.FontName) & "'," & .FontSize & "," & (IIf(.FontStrikethrough, "1", "0")).ToString _
                        & "," & (IIf(.FontUnderline, "1", "0")).ToString & "," & .FontColor & "," & .Angle _
                        & "," & .IroInner & "," & .IroStyle & "," & .HyoujiSettei & ",'" & ThatsNull(.Tekiyo) & "','Hyo1'" _
                        & "," & .Retusu & "," & .Menseki & "," & .FromNum
                clsDb.Execute("INSERT INTO Etc(" & aFld & ")VALUES(" & aStr & ")")
            End With

            ' Exactly four statusEtc entries are saved, as EtcId 4 to 7 with labels Etc1 to Etc4.
            For i = 1 To 4
                With statusEtc(i)
                    aStr = (3 + i).ToString & "," & .X & "," & .Y & ",'" & ThatsNull(.Sonota) & "'," & (IIf(.FontBold, "1", "0")).ToString & "," & .IroOuter _
                            & "," & (IIf(.FontItalic, "1", "0")).ToString & ",'" & ThatsNull(.FontName) & "'," & .FontSize & "," & (IIf(.FontStrikethrough, "1", "0")).ToString _
                            & "," & (IIf(.FontUnderline, "1", "0")).ToString & "," & .FontColor & "," & .Angle _
                            & "," & .IroInner & "," & .IroStyle & "," & .HyoujiSettei & ",'" & ThatsNull(.Tekiyo) & "','Etc" & i.ToString & "'" _
                            & "," & .Retusu & "," & .Menseki & "," & .FromNum
                    clsDb.Execute("INSERT INTO Etc(" & aFld & ")VALUES(" & aStr & ")")
                End With
            Next


            ' Zumen entries after the first are capped at index 99; with sankakuGunCount 1 the
            ' loop 2 To 1 writes nothing, and with 150 it writes Zumen2 to Zumen99 as EtcId 102 to
            ' 199.
            If sankakuGunCount > 99 Then
                n = 99
            Else
                n = sankakuGunCount
            End If

            For i = 2 To n
                With statusZumen(i)
                    aStr = (100 + i).ToString & "," & .X & "," & .Y & ",'" & ThatsNull(.Sonota) & "'," & (IIf(.FontBold, "1", "0")).ToString & "," & .IroOuter _
                            & "," & (IIf(.FontItalic, "1", "0")).ToString & ",'" & ThatsNull(.FontName) & "'," & .FontSize & "," & (IIf(.FontStrikethrough, "1", "0")).ToString _
                            & "," & (IIf(.FontUnderline, "1", "0")).ToString & "," & .FontColor & "," & .Angle _
                            & "," & .IroInner & "," & .IroStyle & "," & .HyoujiSettei & ",'" & ThatsNull(.Tekiyo) & "','Zumen" & i.ToString & "'" _
                            & "," & .Retusu & "," & .Menseki & "," & .FromNum
                    clsDb.Execute("INSERT INTO Etc(" & aFld & ")VALUES(" & aStr & ")")
                End With
            Next i

            ' When HyouKazu is 0, the range of Hyou records follows the group count plus 2
            ' instead; sankakuGunCount 3 gives n 5 and writes Hyo2 to Hyo5 as EtcId 202 to 205.
            If HyouKazu = 0 Then
                If (sankakuGunCount + 2) > 99 Then
                    n = 99
                Else
                    n = sankakuGunCount + 2
                End If
                For i = 2 To n
                    With statusHyou(i)
                        aStr = (200 + i).ToString & "," & .X & "," & .Y & ",'" & ThatsNull(.Sonota) & "'," & (IIf(.FontBold, "1", "0")).ToString & "," & .IroOuter _
                                & "," & (IIf(.FontItalic, "1", "0")).ToString & ",'" & ThatsNull(.FontName) & "'," & .FontSize & "," & (IIf(.FontStrikethrough, "1", "0")).ToString _
                                & "," & (IIf(.FontUnderline, "1", "0")).ToString & "," & .FontColor & "," & .Angle _
                                & "," & .IroInner & "," & .IroStyle & "," & .HyoujiSettei & ",'" & ThatsNull(.Tekiyo) & "','Hyo" & i.ToString & "'" _
                                & "," & .Retusu & "," & .Menseki & "," & .FromNum
                        clsDb.Execute("INSERT INTO Etc(" & aFld & ")VALUES(" & aStr & ")")
                    End With
                Next
            Else

                If (HyouKazu + 1) > 99 Then
                    n = 99
                Else
                    n = HyouKazu + 1
                End If

                ' This loop runs to n, HyouKazu + 1 capped at 99, so HyouKazu 4 writes Hyo2..Hyo5 as EtcId
                ' 202..205.
                For i = 2 To n
                    With statusHyou(i)
                        aStr = (200 + i).ToString & "," & .X & "," & .Y & ",'" & ThatsNull(.Sonota) & "'," & (IIf(.FontBold, "1", "0")).ToString & "," & .IroOuter _
                                & "," & (IIf(.FontItalic, "1", "0")).ToString & ",'" & ThatsNull(.FontName) & "'," & .FontSize & "," & (IIf(.FontStrikethrough, "1", "0")).ToString _
                                & "," & (IIf(.FontUnderline, "1", "0")).ToString & "," & .FontColor & "," & .Angle _
                                & "," & .IroInner & "," & .IroStyle & "," & .HyoujiSettei & ",'" & ThatsNull(.Tekiyo) & "','Hyo" & i.ToString & "'" _
                                & "," & .Retusu & "," & .Menseki & "," & .FromNum
                        clsDb.Execute("INSERT INTO Etc(" & aFld & ")VALUES(" & aStr & ")")
                    End With
                Next

            End If

            ' Titles start at index 1 and are capped at 399, so EtcId runs from 301 up to at most
            ' 699; a Tn of 0 writes no title rows.
            If Tn > 399 Then
                n = 399
            Else
                n = Tn
            End If

            For i = 1 To n
                With statusTitle(i)
                    aStr = (300 + i).ToString & "," & .X & "," & .Y & ",'" & ThatsNull(.Sonota) & "'," & (IIf(.FontBold, "1", "0")).ToString & "," & .IroOuter _
                            & "," & (IIf(.FontItalic, "1", "0")).ToString & ",'" & ThatsNull(.FontName) & "'," & .FontSize & "," & (IIf(.FontStrikethrough, "1", "0")).ToString _
                            & "," & (IIf(.FontUnderline, "1", "0")).ToString & "," & .FontColor & "," & .Angle _
                            & "," & .IroInner & "," & .IroStyle & "," & .HyoujiSettei & ",'" & ThatsNull(.Tekiyo) & "','Title" & i.ToString & "'" _
                            & "," & .Retusu & "," & .Menseki & "," & .FromNum
                    clsDb.Execute("INSERT INTO Etc(" & aFld & ")VALUES(" & aStr & ")")
                End With
            Next
        End With



        clsDb.Execute("DELETE FROM Sankaku")
        aFld = "BigId, SankakuId, Bangou0, x1, y1, x2, y2, x3, y3, Comment1, Comment2" _
               & ", MotoHen, Zure1, Zure2, HyoujiSettei" _
               & ", Aka, Akak, Ao, Aok" _
               & ", SLX0, SLY0, SLX1, SLY1, SLX2, SLY2, SLX3, SLY3" _
               & ", SMX0, SMY0, SMX1, SMY1, SMX2, SMY2, SMX3, SMY3" _
               & ", SLL0, SLT0, SLA0, SLL1, SLT1, SLA1, SLL2, SLT2, SLA2, SLL3, SLT3, SLA3" _
               & ", Bangou1, Bangou2, Bangou3"

        ' BigId is always 1, and SankakuId runs from 1 to sankakuCount(sankakuGunCount + 1), the
        ' element one past the last group index, so that array needs an element at that index.
        ' This loop reuses n, replacing the cap value used above.
        For n = 1 To sankakuCount(sankakuGunCount + 1)
            With Sankaku(n)
                ' Each row holds 50 values: three vertex pairs, comments, offsets and flags, then
                ' indexes 0 to 3 of the SLX/SLY, SMX/SMY and SLL/SLT/SLA arrays. Bangou0 is
                ' escaped with Replace, while the comments and Bangou1 to Bangou3 go through
                ' ThatsNull.
                aStr = "1," & n.ToString & ",'" & Replace(.Bangou0, "'", "''") & "'," & .x1 & "," & .y1 & "," & .x2 & "," & .y2 & "," & .x3 & "," & .y3 _
               & ",'" & ThatsNull(.Comment1) & "','" & ThatsNull(.Comment2) & "'" _
               & "," & .MotoHen & "," & .Zure1 & "," & .Zure2 & "," & .HyoujiSettei _
               & "," & .Aka & "," & .Akak & "," & .Ao & "," & .Aok _
               & "," & .SLX(0) & "," & .SLY(0) & "," & .SLX(1) & "," & .SLY(1) & "," & .SLX(2) & "," & .SLY(2) & "," & .SLX(3) & "," & .SLY(3) _
               & "," & .SMX(0) & "," & .SMY(0) & "," & .SMX(1) & "," & .SMY(1) & "," & .SMX(2) & "," & .SMY(2) & "," & .SMX(3) & "," & .SMY(3) _
               & "," & .SLL(0) & "," & .SLT(0) & "," & .SLA(0) & "," & .SLL(1) & "," & .SLT(1) & "," & .SLA(1) & "," & .SLL(2) & "," & .SLT(2) & "," & .SLA(2) & "," & .SLL(3) & "," & .SLT(3) & "," & .SLA(3) _
               & ",'" & ThatsNull(.Bangou1) & "','" & ThatsNull(.Bangou2) & "','" & ThatsNull(.Bangou3) & "'"
                clsDb.Execute("INSERT INTO Sankaku(" & aFld & ")VALUES(" & aStr & ")")
            End With

        Next

        clsDb.Execute("DELETE FROM Hen")
        aFld = "HenId, x1, y1, x2, y2, pm"
        ' Edges are read up to henCount(sankakuGunCount + 1), the same index past the last group
        ' that the triangle loop uses, with HenId numbered from 1.
        For n = 1 To henCount(sankakuGunCount + 1)
            With Hen(n)
                aStr = n.ToString & "," & .x1.ToString & "," & .y1.ToString & "," & .x2.ToString & "," & .y2.ToString & "," & .Pm.ToString
                clsDb.Execute("INSERT INTO Hen(" & aFld & ")VALUES(" & aStr & ")")
            End With
        Next

        clsDb.Execute("DELETE FROM Waku")
        'データ辞書に渡す
        aFld = "WakuKind, WakuIndex, WakuName, WakuText, x1,y1, x2, y2, x3, y3, TextAlign, PerLineWidth"
        ' Input, text and line frame items all go into the one Waku table with the same 12
        ' columns, so only the stored kind and index tell rows apart. Each list is walked from 0
        ' to its count minus 1, so an empty list adds nothing.
        For n = 0 To WakuXml.InputCount - 1
            With WakuXml(n)
                aStr = String.Join(",", {ThatsNullInt(.kind), .index, "'" & Replace(.name, "'", "''") & "'", "'" & Replace(.text, "'", "''") & "'", .x1, .y1, .x2, .y2, .x3, .y3, ThatsNullInt(.align), .perLineWidth})
                clsDb.Execute("INSERT INTO Waku(" & aFld & ")VALUES(" & aStr & ")")
            End With
        Next
        ' Text items come from TextData, using the same column order and quoting as the input
        ' items above.
        For n = 0 To WakuXml.TextCount - 1
            With WakuXml.TextData(n)
                aStr = String.Join(",", {ThatsNullInt(.kind), .index, "'" & Replace(.name, "'", "''") & "'", "'" & Replace(.text, "'", "''") & "'", .x1, .y1, .x2, .y2, .x3, .y3, ThatsNullInt(.align), .perLineWidth})
                clsDb.Execute("INSERT INTO Waku(" & aFld & ")VALUES(" & aStr & ")")
            End With
        Next
        ' Line items come from LineData, again with the same columns, so a reader of Waku sees all
        ' three lists mixed in one table.
        For n = 0 To WakuXml.LineCount - 1
            With WakuXml.LineData(n)
                aStr = String.Join(",", {ThatsNullInt(.kind), .index, "'" & Replace(.name, "'", "''") & "'", "'" & Replace(.text, "'", "''") & "'", .x1, .y1, .x2, .y2, .x3, .y3, ThatsNullInt(.align), .perLineWidth})
                clsDb.Execute("INSERT INTO Waku(" & aFld & ")VALUES(" & aStr & ")")
            End With
        Next

        ' The commit comes before the close so the rows are kept; ConnectionClose is given the
        ' same FileSave tag that was used when opening.
        clsDb.CommitTrans()

        clsDb.ConnectionClose("FileSave", True)
        clsDb.ConnectionDispose()

        ' Err.Number is nonzero after any skipped failure, and clearing it here means the caller
        ' finds no pending error left over from this save.
        If Err.Number Then Err.Clear()

    End Sub

End Module
