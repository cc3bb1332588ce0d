Option Strict Off
Option Explicit On

Imports C1.C1Excel
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Partial Module mdlSankaku

    ''' <summary>
    ''' Loads a saved drawing file from an SQLite database into the module's shared state. It reads
    ''' the Setting rows into global counts, options and output paths, then sizes the arrays. Next
    ''' it fills those arrays from the Etc, Waku, Sankaku, Hen, HyoWidth, HyoText and FileInfo
    ''' tables, placing each row at the index stored in the row itself. Counts must come from
    ''' Setting before any array is resized, and each array must be sized before rows indexed by
    ''' stored IDs are written. The connection is opened before the Try and is closed and disposed
    ''' in the Finally block. Any exception therefore reaches the caller only after the file has
    ''' been released.
    ''' </summary>
    Private Function FileLoadVer200(sFullPath As String) As Boolean
        'On Error Resume Next
        Const THIS_METHOD_NAME As String = "mdlSankaku.FileLoadVer200(String)"

        ' pDB wraps the SQLite file. ConnectionPath must be set before ConnectionOpen, and the
        ' same "FileLoad" tag is passed again when the connection is closed in the Finally block.
        Dim pDB As New ClassHandleDatabase
        Dim pCmd As System.Data.SQLite.SQLiteCommand
        Dim pRow As System.Data.DataRow

        Dim sIndex As Integer
        Dim sBigID As String

        Dim iObjectId, i, iLine As Integer
        Dim x, y As Decimal
        Dim strErrMsg As String = ""
        Dim bRet As Boolean = True


        '↓ ClassHandleDatabase追加
        pDB.ConnectionPath = sFullPath

        '接続を開く
        pDB.ConnectionOpen("FileLoad")
        ' There is no Catch, so a failing query skips the rest of the load and propagates to the
        ' caller, while the Finally block still closes and disposes the connection.
        Try
        ' The group-based arrays are sized sankakuGunCount + 1, which gives indexes 0 to
        ' sankakuGunCount + 1. For example, a count of 2 gives ReDim (3), and the loop below then
        ' fills indexes 1 to 3.
        sankakuGunCount = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='SankakuGunCount'")
        ' Preserve keeps any values already held at the lower indexes. The entry at
        ' sankakuGunCount + 1 is what later sizes the Sankaku and Hen arrays.
        ReDim Preserve sankakuCount(sankakuGunCount + 1)
        ReDim Preserve henCount(sankakuGunCount + 1)

        ReDim Preserve sankakuFile(sankakuGunCount + 1)

        ' statusHyou and statusZumen are sized from the group count before the Etc rows are read.
        ' Etc rows with IDs beyond this size grow them again further down.
        RedimObjectStatusClass(statusHyou, sankakuGunCount, False)
        RedimObjectStatusClass(statusZumen, sankakuGunCount, False)

        ' Index 0 is never read from Setting. Each key is built by appending the index, so index 3
        ' reads 'SankakuCounts3' and 'henCounts3'.
        For sankakuIndex As Integer = 1 To sankakuGunCount + 1
            sankakuCount(sankakuIndex) = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='SankakuCounts" & sankakuIndex.ToString & "'")
            henCount(sankakuIndex) = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='henCounts" & sankakuIndex.ToString & "'")
        Next
        titleCount = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='TitleCount'")
        ' statusTitle is only ever grown here, never shrunk. For example, with 5 elements (upper
        ' bound 4) and a titleCount of 6, it is resized to 6. The 300–699 Etc rows rely on this
        ' size, because that branch does not grow the array.
        If statusTitle.Count - 1 < titleCount Then RedimObjectStatusClass(statusTitle, titleCount, False)

        ' The stored integer is passed through ConvertPrintStatus before it is kept in
        ' gePrintStatus.
        gePrintStatus = ConvertPrintStatus(pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='PrintStatus'"))
        Hyouki = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='Hyouki'")
        ' Hyouki is read first and then handed to LetSettingHyoukiToNew, so that call sees the
        ' value from this file.
        LetSettingHyoukiToNew(Hyouki)
        previewInputScale = pDB.ExecuteScalarDecimal("SELECT DataValue FROM Setting WHERE SettingName='PreviewInputScale'")
        previewViewScale = pDB.ExecuteScalarDecimal("SELECT DataValue FROM Setting WHERE SettingName='PreviewViewScale'")

        ' Rounding position and rounding method are stored separately for line values and for area
        ' values.
        gnRoundPosLine = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='RoundPos'")
        gnRoundMethodLine = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='RoundMethod'")
        gnRoundPosArea = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='RoundPosArea'")
        gnRoundMethodArea = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='RoundMethodArea'")

        gwLineWidth = pDB.ExecuteScalarDecimal("SELECT DataValue FROM Setting WHERE SettingName='LineWidth'")
        gwLineWidthMM = pDB.ExecuteScalarDecimal("SELECT DataValue FROM Setting WHERE SettingName='LineWidthMM'")

        ' Text settings come from the DataString column, while numeric settings come from
        ' DataValue.
        gsSankakuNameKakko = pDB.ExecuteScalarString("SELECT DataString FROM Setting WHERE SettingName='SankakuNameKakko'")
        geSankakuBangouPrinter = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='SankakuBangouDisplay'")
        geHenPrinter = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='HenDisplay'")
        gsDxfFilePath = pDB.ExecuteScalarString("SELECT DataString FROM Setting WHERE SettingName='DxfFilePath'")
        gsXlsFilePath = pDB.ExecuteScalarString("SELECT DataString FROM Setting WHERE SettingName='XlsFilePath'")
        gsPdfFilePath = pDB.ExecuteScalarString("SELECT DataString FROM Setting WHERE SettingName='PdfFilePath'")
        gsSfcFilePath = pDB.ExecuteScalarString("SELECT DataString FROM Setting WHERE SettingName='SfcFilePath'")
        ' Any nonzero stored value counts as laid out.
        gbLayouted = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='Layouted'") <> 0

        Dim nPrintPaperKind As Integer = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='PrintPaperKind'")
        ' The first printer paper size whose kind, width and height all match the stored ones is
        ' applied. If none match, the paper size and orientation in frmPreview.prnSetup stay as
        ' they were. Because of AndAlso, the width and height queries run only for entries whose
        ' kind already matches.
        For Each pPs As PaperSize In frmPreview.prnSetup.PrinterSettings.PaperSizes
            'Mono は用紙をすべて Custom と返すので、保存した大きさでも見分ける
            If (pPs.Kind = nPrintPaperKind) AndAlso pPs.Width = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='PrintPaperWidth'") AndAlso pPs.Height = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='PrintPaperHeight'") Then
                frmPreview.prnSetup.PageSettings.PaperSize = pPs
                ' Landscape is set only together with a matched paper size, and only a stored
                ' value of exactly 1 means landscape.
                frmPreview.prnSetup.PageSettings.Landscape = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='PrintLandscape'") = 1
                Exit For
            End If
        Next pPs


        '■その他データ
        Using psy_DT As System.Data.DataTable = pDB.DataTable("SELECT * FROM Etc;")
            ' The Etc query has no ORDER BY, so rows are handled in whatever order SQLite returns
            ' them. When two rows target the same slot, the later row is the one that remains.
            For Row As Integer = 0 To psy_DT.Rows.Count - 1

                ' A new status object is made for every row, so no slot shares an instance with
                ' another slot.
                Dim oTempStatus As New ClassObjectStatus
                oTempStatus.X = ThatsNullNum(psy_DT.Rows(Row)("x"))
                oTempStatus.Y = ThatsNullNum(psy_DT.Rows(Row)("y"))
                oTempStatus.Sonota = ThatsNull(psy_DT.Rows(Row)("Sonota"))
                ' Flags are stored as numbers, and only an exact 1 becomes True. NULL or any other
                ' value gives False.
                oTempStatus.FontBold = ThatsNullNum(psy_DT.Rows(Row)("FntBold")) = 1
                oTempStatus.IroOuter = ThatsNullInt(psy_DT.Rows(Row)("IroOuter"))
                oTempStatus.FontItalic = ThatsNullNum(psy_DT.Rows(Row)("FntItalic")) = 1
                oTempStatus.FontName = ThatsNull(psy_DT.Rows(Row)("FntName"))
                oTempStatus.FontSize = ThatsNullNum(psy_DT.Rows(Row)("FntSize"))
                oTempStatus.FontStrikethrough = ThatsNullNum(psy_DT.Rows(Row)("FntStrikethrough")) = 1
                oTempStatus.FontUnderline = ThatsNullNum(psy_DT.Rows(Row)("FntUnderline")) = 1
                oTempStatus.FontColor = ThatsNullInt(psy_DT.Rows(Row)("FntColor"))
                oTempStatus.Angle = ThatsNullInt(psy_DT.Rows(Row)("Angle"))
                oTempStatus.IroInner = ThatsNullInt(psy_DT.Rows(Row)("IroInner"))
                oTempStatus.IroStyle = ThatsNullInt(psy_DT.Rows(Row)("IroStyle"))
                oTempStatus.HyoujiSettei = ThatsNullInt(psy_DT.Rows(Row)("HyoujiSettei"))
                oTempStatus.Tekiyo = ThatsNull(psy_DT.Rows(Row)("Tekiyo"))
                oTempStatus.Retusu = ThatsNullInt(psy_DT.Rows(Row)("Retusu"))
                oTempStatus.Menseki = ThatsNullNum(psy_DT.Rows(Row)("Menseki"))
                oTempStatus.FromNum = ThatsNullInt(psy_DT.Rows(Row)("FromNum"))

                Call CheckMovePoint(oTempStatus.X, oTempStatus.Y)
                ' The EtcId ranges are mapped as follows. 1 goes to statusZumen(1) and 2 goes to
                ' statusHyou(1). 3–7 go to statusEtc(0–4). 100–199 go to statusZumen(EtcId−100),
                ' so 105 lands in slot 5. 200–299 go to statusHyou(EtcId−200). 300–699 go to
                ' statusTitle(EtcId−300). IDs outside these ranges are dropped, and 101 and 201
                ' write the same slots as 1 and 2.
                Select Case ThatsNullInt(psy_DT.Rows(Row)("EtcId"))
                    Case 1
                        statusZumen(1) = oTempStatus
                    Case 2
                        statusHyou(1) = oTempStatus
                    Case 3 To 7
                        statusEtc(ThatsNullInt(psy_DT.Rows(Row)("EtcId")) - 3) = oTempStatus
                    Case 100 To 199
                        ' The array is grown only when the ID exceeds its upper bound. For
                        ' example, EtcId 112 with Count 10 (upper bound 9) resizes statusZumen to
                        ' 12 before the write.
                        If statusZumen.Count - 1 < (ThatsNullInt(psy_DT.Rows(Row)("EtcId")) - 100) Then RedimObjectStatusClass(statusZumen, (ThatsNullInt(psy_DT.Rows(Row)("EtcId")) - 100), False)
                        statusZumen(ThatsNullInt(psy_DT.Rows(Row)("EtcId")) - 100) = oTempStatus
                    Case 200 To 299
                        If statusHyou.Count - 1 < (ThatsNullInt(psy_DT.Rows(Row)("EtcId")) - 200) Then RedimObjectStatusClass(statusHyou, (ThatsNullInt(psy_DT.Rows(Row)("EtcId")) - 200), False)
                        statusHyou(ThatsNullInt(psy_DT.Rows(Row)("EtcId")) - 200) = oTempStatus
                    Case 300 To 699
                        ' No growth happens here, so EtcId − 300 must lie within the size set from
                        ' titleCount.
                        statusTitle(ThatsNullInt(psy_DT.Rows(Row)("EtcId")) - 300) = oTempStatus
                End Select
            Next
        End Using

        '枠の初期化
        Call frmPreview.ResetLocationWakuInit()
        ' Existing frame data is cleared first, so no input, text or line items from a previously
        ' loaded file remain.
        WakuXml.Clear(True)
        ' The Waku table is optional. Files without it load with frame data that is empty after
        ' the Clear call, and FileLoadCheckWaku is not run.
        If pDB.IsExistTable("Waku") Then
            ' Ordering by WakuKind and then WakuIndex appends each kind's items in stored index
            ' order.
            Using pDT As System.Data.DataTable = pDB.DataTable("SELECT * FROM Waku ORDER BY WakuKind,WakuIndex;")
                For i = 0 To pDT.Rows.Count - 1
                    Dim nWakuIndex As Integer = ThatsNullInt(pDT.Rows(i)("WakuIndex"))
                    ' Kind 0 appends to InputData, 1 to TextData and 2 to LineData, and any other
                    ' kind is ignored. Each counter is raised first, and the new slot is count −
                    ' 1, so the first kind-0 row lands at InputData(0).
                    Select Case ThatsNullInt(pDT.Rows(i)("WakuKind"))
                        Case 0
                            Dim nIndex As Integer
                            WakuXml.InputCount += 1
                            nIndex = WakuXml.InputCount - 1
                            WakuXml.InputData(nIndex).index = ThatsNullInt(pDT.Rows(i)("WakuIndex"))
                            WakuXml.InputData(nIndex).name = ThatsNull(pDT.Rows(i)("WakuName"))
                            WakuXml.InputData(nIndex).text = ThatsNull(pDT.Rows(i)("WakuText"))
                            WakuXml.InputData(nIndex).x1 = ThatsNullNum(pDT.Rows(i)("x1"))
                            WakuXml.InputData(nIndex).y1 = ThatsNullNum(pDT.Rows(i)("y1"))
                            WakuXml.InputData(nIndex).x2 = ThatsNullNum(pDT.Rows(i)("x2"))
                            WakuXml.InputData(nIndex).y2 = ThatsNullNum(pDT.Rows(i)("y2"))
                            WakuXml.InputData(nIndex).align = ThatsNullInt(pDT.Rows(i)("TextAlign"))

                            ' Only input items are passed to LoadInputValue, and this happens
                            ' after all of their fields have been set.
                            WakuXml.LoadInputValue(WakuXml.InputData(nIndex))
                        Case 1
                            Dim nIndex As Integer
                            WakuXml.TextCount += 1
                            nIndex = WakuXml.TextCount - 1
                            WakuXml.TextData(nIndex).index = ThatsNullInt(pDT.Rows(i)("WakuIndex"))
                            WakuXml.TextData(nIndex).name = ThatsNull(pDT.Rows(i)("WakuName"))
                            WakuXml.TextData(nIndex).text = ThatsNull(pDT.Rows(i)("WakuText"))
                            WakuXml.TextData(nIndex).x1 = ThatsNullNum(pDT.Rows(i)("x1"))
                            WakuXml.TextData(nIndex).y1 = ThatsNullNum(pDT.Rows(i)("y1"))
                            WakuXml.TextData(nIndex).x2 = ThatsNullNum(pDT.Rows(i)("x2"))
                            WakuXml.TextData(nIndex).y2 = ThatsNullNum(pDT.Rows(i)("y2"))
                            WakuXml.TextData(nIndex).align = ThatsNullInt(pDT.Rows(i)("TextAlign"))
                        Case 2
                            Dim nIndex As Integer
                            WakuXml.LineCount += 1
                            nIndex = WakuXml.LineCount - 1
                            WakuXml.LineData(nIndex).index = ThatsNullInt(pDT.Rows(i)("WakuIndex"))
                            WakuXml.LineData(nIndex).x1 = ThatsNullNum(pDT.Rows(i)("x1"))
                            WakuXml.LineData(nIndex).y1 = ThatsNullNum(pDT.Rows(i)("y1"))
                            WakuXml.LineData(nIndex).x2 = ThatsNullNum(pDT.Rows(i)("x2"))
                            WakuXml.LineData(nIndex).y2 = ThatsNullNum(pDT.Rows(i)("y2"))
                            ' Line items carry a third point and their own line width, but no name
                            ' or text.
                            WakuXml.LineData(nIndex).x3 = ThatsNullNum(pDT.Rows(i)("x3"))
                            WakuXml.LineData(nIndex).y3 = ThatsNullNum(pDT.Rows(i)("y3"))
                            WakuXml.LineData(nIndex).perLineWidth = ThatsNullNum(pDT.Rows(i)("perLineWidth"))
                    End Select
                Next
            End Using

            ' The check runs once, after every frame row has been loaded.
            Call FileLoadCheckWaku()
        End If

        ' The Sankaku array is sized from the entry at sankakuGunCount + 1 before rows indexed by
        ' SankakuId are written.
        SankakuRedim((sankakuCount(sankakuGunCount + 1)))

        Using sSankakuDT = pDB.DataTable("SELECT * FROM Sankaku ORDER BY BigId,SankakuId;")
            If sSankakuDT.Rows.Count > 0 Then
                sBigID = ""
                sIndex = 0

                ' Each row is written to Sankaku(SankakuId), so the stored ID decides the slot,
                ' not the row position. Slots with no row keep whatever SankakuRedim gave them.
                For Row As Integer = 0 To sSankakuDT.Rows.Count - 1
                    sIndex = ThatsNullInt(sSankakuDT.Rows(Row)("SankakuId"))
                    Sankaku(sIndex).Bangou0 = ThatsNull(sSankakuDT.Rows(Row)("Bangou0"))
                    Sankaku(sIndex).x1 = ThatsNullNum(sSankakuDT.Rows(Row)("x1"))
                    Sankaku(sIndex).y1 = ThatsNullNum(sSankakuDT.Rows(Row)("y1"))
                    Sankaku(sIndex).x2 = ThatsNullNum(sSankakuDT.Rows(Row)("x2"))
                    Sankaku(sIndex).y2 = ThatsNullNum(sSankakuDT.Rows(Row)("y2"))
                    Sankaku(sIndex).x3 = ThatsNullNum(sSankakuDT.Rows(Row)("x3"))
                    Sankaku(sIndex).y3 = ThatsNullNum(sSankakuDT.Rows(Row)("y3"))
                    Sankaku(sIndex).Comment1 = ThatsNull(sSankakuDT.Rows(Row)("Comment1"))
                    Sankaku(sIndex).Comment2 = ThatsNull(sSankakuDT.Rows(Row)("Comment2"))
                    Sankaku(sIndex).MotoHen = ThatsNullInt(sSankakuDT.Rows(Row)("MotoHen"))
                    Sankaku(sIndex).Zure1 = ThatsNullNum(sSankakuDT.Rows(Row)("Zure1"))
                    Sankaku(sIndex).Zure2 = ThatsNullNum(sSankakuDT.Rows(Row)("Zure2"))
                    Sankaku(sIndex).HyoujiSettei = ThatsNullInt(sSankakuDT.Rows(Row)("HyoujiSettei"))
                    Sankaku(sIndex).Aka = ThatsNullNum(sSankakuDT.Rows(Row)("Aka"))
                    Sankaku(sIndex).Akak = ThatsNullNum(sSankakuDT.Rows(Row)("Akak"))
                    Sankaku(sIndex).Ao = ThatsNullNum(sSankakuDT.Rows(Row)("Ao"))
                    Sankaku(sIndex).Aok = ThatsNullNum(sSankakuDT.Rows(Row)("Aok"))

                    ' The four SMX/SMY coordinate pairs come from the columns with suffixes 0 to
                    ' 3.
                    Sankaku(sIndex).SMX(0) = ThatsNullNum(sSankakuDT.Rows(Row)("SMX0"))
                    Sankaku(sIndex).SMY(0) = ThatsNullNum(sSankakuDT.Rows(Row)("SMY0"))
                    Sankaku(sIndex).SMX(1) = ThatsNullNum(sSankakuDT.Rows(Row)("SMX1"))
                    Sankaku(sIndex).SMY(1) = ThatsNullNum(sSankakuDT.Rows(Row)("SMY1"))
                    Sankaku(sIndex).SMX(2) = ThatsNullNum(sSankakuDT.Rows(Row)("SMX2"))
                    Sankaku(sIndex).SMY(2) = ThatsNullNum(sSankakuDT.Rows(Row)("SMY2"))
                    Sankaku(sIndex).SMX(3) = ThatsNullNum(sSankakuDT.Rows(Row)("SMX3"))
                    Sankaku(sIndex).SMY(3) = ThatsNullNum(sSankakuDT.Rows(Row)("SMY3"))

                    ' The SLL, SLT and SLA values are likewise read in four sets, from the columns
                    ' with suffixes 0 to 3.
                    Sankaku(sIndex).SLL(0) = ThatsNullNum(sSankakuDT.Rows(Row)("SLL0"))
                    Sankaku(sIndex).SLT(0) = ThatsNullNum(sSankakuDT.Rows(Row)("SLT0"))
                    Sankaku(sIndex).SLA(0) = ThatsNullNum(sSankakuDT.Rows(Row)("SLA0"))
                    Sankaku(sIndex).SLL(1) = ThatsNullNum(sSankakuDT.Rows(Row)("SLL1"))
                    Sankaku(sIndex).SLT(1) = ThatsNullNum(sSankakuDT.Rows(Row)("SLT1"))
                    Sankaku(sIndex).SLA(1) = ThatsNullNum(sSankakuDT.Rows(Row)("SLA1"))
                    Sankaku(sIndex).SLL(2) = ThatsNullNum(sSankakuDT.Rows(Row)("SLL2"))
                    Sankaku(sIndex).SLT(2) = ThatsNullNum(sSankakuDT.Rows(Row)("SLT2"))
                    Sankaku(sIndex).SLA(2) = ThatsNullNum(sSankakuDT.Rows(Row)("SLA2"))
                    Sankaku(sIndex).SLL(3) = ThatsNullNum(sSankakuDT.Rows(Row)("SLL3"))
                    Sankaku(sIndex).SLT(3) = ThatsNullNum(sSankakuDT.Rows(Row)("SLT3"))
                    Sankaku(sIndex).SLA(3) = ThatsNullNum(sSankakuDT.Rows(Row)("SLA3"))
                    Sankaku(sIndex).Bangou1 = ThatsNull(sSankakuDT.Rows(Row)("Bangou1"))
                    Sankaku(sIndex).Bangou2 = ThatsNull(sSankakuDT.Rows(Row)("Bangou2"))
                    Sankaku(sIndex).Bangou3 = ThatsNull(sSankakuDT.Rows(Row)("Bangou3"))
                Next
            End If
        End Using


        'open Hen table
        ReDim Preserve Hen(henCount(sankakuGunCount + 1))
        ' Hen has already been sized from the entry at sankakuGunCount + 1. Each row is written to
        ' Hen(HenId) by its stored ID.
        Using sHenDT = pDB.DataTable("SELECT * FROM Hen ORDER BY HenId;")
            For Row As Integer = 0 To sHenDT.Rows.Count - 1
                Dim iHenId As Integer = ThatsNullInt(sHenDT.Rows(Row)("HenId"))
                Hen(iHenId).x1 = ThatsNullNum(sHenDT.Rows(Row)("x1"))
                Hen(iHenId).y1 = ThatsNullNum(sHenDT.Rows(Row)("y1"))
                Hen(iHenId).x2 = ThatsNullNum(sHenDT.Rows(Row)("x2"))
                Hen(iHenId).y2 = ThatsNullNum(sHenDT.Rows(Row)("y2"))
                Hen(iHenId).Pm = ThatsNullInt(sHenDT.Rows(Row)("Pm"))
            Next
        End Using


        ' Table:HyoWidth
        HyouKazu = pDB.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='HyouKazu'")
        If (HyouKazu = 0) Then
            ' HyouPos and the Hyou tables are sized to sankakuGunCount + 1 before the HyoWidth and
            ' HyoText rows are placed.
            ReDim Preserve HyouPos(sankakuGunCount + 1)
            Call RedimHyouClass(sankakuGunCount + 1, True)
        Else
            ReDim Preserve HyouPos(sankakuGunCount + 1)
            Call RedimHyouClass(sankakuGunCount + 1, True)
        End If

        ' i briefly holds the highest stored HyoId. The ReDim without Preserve recreates HyouPos,
        ' so it must come before any row is written. For example, an upper bound of 3 and a
        ' MAX(HyoId) of 5 give HyouPos(5).
        i = pDB.ExecuteScalarInteger("SELECT MAX(HyoId) FROM HyoWidth;")
        If HyouPos.Length - 1 < i Then ReDim HyouPos(i)

        Using pDT = pDB.DataTable("SELECT * FROM HyoWidth ORDER BY HyoId;")
            For i = 0 To pDT.Rows.Count - 1
                Dim iHyoId As Integer = ThatsNullInt(pDT.Rows(i)("HyoId"))

                ' Col0 to Col11 fill six left/text pairs, and Col12 and Col13 hold the total width
                ' and the row height.
                HyouPos(iHyoId).Col1Left = ThatsNullNum(pDT.Rows(i)("Col0"))
                HyouPos(iHyoId).Col1Text = ThatsNullNum(pDT.Rows(i)("Col1"))
                HyouPos(iHyoId).Col2Left = ThatsNullNum(pDT.Rows(i)("Col2"))
                HyouPos(iHyoId).Col2Text = ThatsNullNum(pDT.Rows(i)("Col3"))
                HyouPos(iHyoId).Col3Left = ThatsNullNum(pDT.Rows(i)("Col4"))
                HyouPos(iHyoId).Col3Text = ThatsNullNum(pDT.Rows(i)("Col5"))
                HyouPos(iHyoId).Col4Left = ThatsNullNum(pDT.Rows(i)("Col6"))
                HyouPos(iHyoId).Col4Text = ThatsNullNum(pDT.Rows(i)("Col7"))
                HyouPos(iHyoId).Col5Left = ThatsNullNum(pDT.Rows(i)("Col8"))
                HyouPos(iHyoId).Col5Text = ThatsNullNum(pDT.Rows(i)("Col9"))
                HyouPos(iHyoId).Col6Left = ThatsNullNum(pDT.Rows(i)("Col10"))
                HyouPos(iHyoId).Col6Text = ThatsNullNum(pDT.Rows(i)("Col11"))
                HyouPos(iHyoId).TotalWidth = ThatsNullNum(pDT.Rows(i)("Col12"))
                HyouPos(iHyoId).RowHeight = ThatsNullNum(pDT.Rows(i)("Col13"))
            Next
        End Using

        ' Table:HyouText
        i = pDB.ExecuteScalarInteger("SELECT MAX(HyoId) FROM HyoText;")
        ' The Hyou tables are grown only when the highest stored HyoId is beyond the current upper
        ' bound.
        If Hyou.Length - 1 < i Then Call RedimHyouClass(i, True)

        Using pDT = pDB.DataTable("SELECT * FROM HyoText ORDER BY HyoId, HyoNumber;")
            For i = 0 To pDT.Rows.Count - 1
                Dim iHyoId As Integer = ThatsNullInt(pDT.Rows(i)("HyoId"))
                Dim iCol As Integer = ThatsNullInt(pDT.Rows(i)("HyoNumber"))
                ' HyoId 0 or above selects Hyou(HyoId), −1 selects HyouSoukatu and −2 selects
                ' HyouKoujyo. Other negative IDs are ignored.
                Select Case iHyoId
                    Case Is >= 0
                        ' A HyoNumber of −1 marks the row that stores the table's row count in
                        ' Col1. Any other HyoNumber is an item index, and Col1–Col6 fill Num, A,
                        ' B, C, Total and Outline.
                        If iCol = -1 Then
                            Hyou(iHyoId).Rows = ThatsNullInt(pDT.Rows(i)("Col1"))
                        Else
                            Hyou(iHyoId).Item(iCol).Num = ThatsNull(pDT.Rows(i)("Col1"))
                            Hyou(iHyoId).Item(iCol).A = ThatsNull(pDT.Rows(i)("Col2"))
                            Hyou(iHyoId).Item(iCol).B = ThatsNull(pDT.Rows(i)("Col3"))
                            Hyou(iHyoId).Item(iCol).C = ThatsNull(pDT.Rows(i)("Col4"))
                            Hyou(iHyoId).Item(iCol).Total = ThatsNull(pDT.Rows(i)("Col5"))
                            Hyou(iHyoId).Item(iCol).Outline = ThatsNull(pDT.Rows(i)("Col6"))
                        End If
                    Case -1
                        If iCol = -1 Then
                            HyouSoukatu.Rows = ThatsNullInt(pDT.Rows(i)("Col1"))
                        Else
                            HyouSoukatu.Item(iCol).Num = ThatsNull(pDT.Rows(i)("Col1"))
                            HyouSoukatu.Item(iCol).A = ThatsNull(pDT.Rows(i)("Col2"))
                            HyouSoukatu.Item(iCol).B = ThatsNull(pDT.Rows(i)("Col3"))
                            HyouSoukatu.Item(iCol).C = ThatsNull(pDT.Rows(i)("Col4"))
                            HyouSoukatu.Item(iCol).Total = ThatsNull(pDT.Rows(i)("Col5"))
                            HyouSoukatu.Item(iCol).Outline = ThatsNull(pDT.Rows(i)("Col6"))
                        End If
                    Case -2
                        If iCol = -1 Then
                            HyouKoujyo.Rows = ThatsNullInt(pDT.Rows(i)("Col1"))
                        Else
                            HyouKoujyo.Item(iCol).Num = ThatsNull(pDT.Rows(i)("Col1"))
                            HyouKoujyo.Item(iCol).A = ThatsNull(pDT.Rows(i)("Col2"))
                            HyouKoujyo.Item(iCol).B = ThatsNull(pDT.Rows(i)("Col3"))
                            HyouKoujyo.Item(iCol).C = ThatsNull(pDT.Rows(i)("Col4"))
                            HyouKoujyo.Item(iCol).Total = ThatsNull(pDT.Rows(i)("Col5"))
                            HyouKoujyo.Item(iCol).Outline = ThatsNull(pDT.Rows(i)("Col6"))
                        End If
                End Select
            Next
        End Using

        Using sFileInfoDT = pDB.DataTable("SELECT * FROM FileInfo ORDER BY FileId;")
            For Row As Integer = 0 To sFileInfoDT.Rows.Count - 1
                Dim iFileId As Integer = ThatsNullInt(sFileInfoDT.Rows(Row)("FileId"))
                ' sankakuFile is grown with Preserve when a FileId passes its upper bound. For
                ' example, an upper bound of 3 and a FileId of 5 resize it to 5 and keep entries
                ' 0–3.
                If sankakuFile.GetUpperBound(0) < iFileId Then ReDim Preserve sankakuFile(iFileId)
                sankakuFile(iFileId).AutoFileName = ThatsNull(sFileInfoDT.Rows(Row)("AutoFileName"))
                sankakuFile(iFileId).AutoFilePath = ThatsNull(sFileInfoDT.Rows(Row)("AutoFilePath"))

                sankakuFile(iFileId).MensekiType = ThatsNullInt(sFileInfoDT.Rows(Row)("MensekiType"))

                sankakuFile(iFileId).NowFileName = ThatsNull(sFileInfoDT.Rows(Row)("NowFileName"))
                sankakuFile(iFileId).NowFilePath = ThatsNull(sFileInfoDT.Rows(Row)("NowFilePath"))
            Next
        End Using

        ' viewScale is reset to 0 after a load.
        viewScale = 0

        ' With a HyouKazu of 0, the column count becomes the number of group slots. For example, a
        ' sankakuGunCount of 2 gives 3; otherwise the stored HyouKazu is used.
        If (HyouKazu = 0) Then
            statusHyou(0).Retusu = sankakuGunCount + 1
        Else
            statusHyou(0).Retusu = HyouKazu
        End If

        Finally
        ' The connection is closed with the same tag it was opened with and is then disposed,
        ' whether or not the load succeeded.
        Call pDB.ConnectionClose("FileLoad", True)
        Call pDB.ConnectionDispose()
        End Try

        ' Any state left in the legacy Err object is cleared, so the caller does not see it.
        If Err.Number <> 0 Then Err.Clear()

        ' The result is bRet, which keeps its initial True. A failure inside the Try surfaces as
        ' an exception rather than as False.
        FileLoadVer200 = bRet
    End Function

End Module
