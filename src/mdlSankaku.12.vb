' Loads saved drawing data from a SQLite-backed file into the module's shared arrays, checks the
' drawing frame against HeronZukei.xml, and validates numeric input strings. FileLoadVer200OnlyOne
' appends one triangle group to the global Sankaku, Hen, sankakuCount and henCount arrays, so it
' relies on sankakuGunCount still indexing the last group already loaded. FileLoadKoujyoOnly
' appends rows to the HyouKoujyo and HyouSoukatu tables through a connection the caller has
' already opened. FileLoadCheckWaku compares the frame loaded from the file with the frames stored
' in HeronZukei.xml and rewrites slot W99 from the result. CheckInputValue returns bit flags and
' may rewrite the string it is given.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports System.Math
Imports C1.C1Excel
Imports C1.C1Pdf

Partial Module mdlSankaku

    'PDF出力時で確認ダイアログを表示しないフラグ


    ''' <summary>
    ''' 保存ファイルを読み込み
    ''' </summary>
    ''' <param name="sFullPath">読み込むファイル（フルパス）</param>
    ''' <param name="bChildFile">True:選択ファイルより下のファイル群を読み込む(通常は複数ファイル) / False:他のファイルは読まない(削除ファイル)</param>
    ''' <returns>読み込みに成功すればTrue</returns>
    ''' <remarks></remarks>
    Private Function FileLoadVer200OnlyOne(ByVal sFullPath As String, ByRef bChildFile As Boolean, ByVal nSelectSankakuGunId As Integer) As Boolean


        Dim clsFile As ClassHandleDatabase
        Dim sTmp As String
        Dim bFileLoad As Boolean
        Dim nSankaku As Integer
        Dim nHen As Integer


        ' Errors are skipped and cleared at the end. An error still set before closing makes the
        ' result False.
        On Error Resume Next


        clsFile = New ClassHandleDatabase
        sTmp = "" '仮
        bFileLoad = True


        ' ConnectionPath must be set before ConnectionOpen; the "FileLoad" tag is passed again to
        ' ConnectionClose at the end.
        clsFile.ConnectionPath = sFullPath
        clsFile.ConnectionOpen("FileLoad")



        ' Adds one slot at index sankakuGunCount+1 for the group being loaded, while index
        ' sankakuGunCount still holds the last triangle and edge number of the groups already in
        ' memory.
        ReDim Preserve sankakuCount(sankakuGunCount + 1)
        ReDim Preserve henCount(sankakuGunCount + 1)
        Dim nStartSankakuNumber As Integer 'スタート三角番号
        Dim nStartHenNumber As Integer 'スタート辺番号

        Dim sSankakuColumn As String
        Dim sHenColumn As String


        ' Group 1 uses the plain Setting keys and starts at ID 1; any other group uses numbered
        ' keys and starts just after the stored value of the previous group's key.
        Select Case nSelectSankakuGunId


            Case 1
                sSankakuColumn = "SankakuCount"
                sHenColumn = "HenCount"

                nStartSankakuNumber = 1
                nStartHenNumber = 1

            Case Else
                ' The key suffix is the group id minus 99, so group 103 reads "SankakuCounts4" and
                ' "henCounts4".
                sSankakuColumn = "SankakuCounts" & (nSelectSankakuGunId - 99).ToString()
                sHenColumn = "henCounts" & (nSelectSankakuGunId - 99).ToString()

                nStartSankakuNumber = clsFile.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='SankakuCount'") + 1
                nStartHenNumber = clsFile.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='HenCount'") + 1

                ' Each pass overwrites the start with the next numbered key, so only the last key
                ' read counts. For group 103 the loop runs once with i=3 and the start becomes
                ' SankakuCounts3 + 1; for 101 and below the loop does not run and the start stays
                ' SankakuCount + 1.
                Dim i As Integer = 3
                For rep As Integer = 102 To nSelectSankakuGunId - 1

                    nStartSankakuNumber = clsFile.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='SankakuCounts" & i.ToString() & "'") + 1
                    nStartHenNumber = clsFile.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='henCounts" & i.ToString() & "'") + 1

                    i += 1
                Next rep

        End Select



        ' The Setting values are treated as last IDs, so subtracting start-1 gives the row count
        ' of this group; with SankakuCounts3=40 and SankakuCounts4=55, the start is 41 and the
        ' count is 15.
        sankakuCount(sankakuGunCount + 1) = clsFile.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='" & sSankakuColumn & "'") - (nStartSankakuNumber - 1)
        henCount(sankakuGunCount + 1) = clsFile.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='" & sHenColumn & "'") - (nStartHenNumber - 1)

        titleCount = clsFile.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='TitleCount'")


        ' Adding the previous slot makes the new slot a running total, which is the last in-memory
        ' index for this group; with 100 triangles already loaded and 15 new ones it becomes 115.
        sankakuCount(sankakuGunCount + 1) = sankakuCount(sankakuGunCount + 1) + sankakuCount(sankakuGunCount)
        henCount(sankakuGunCount + 1) = henCount(sankakuGunCount + 1) + henCount(sankakuGunCount)
        ' The status collections only grow here, so entries already holding data for earlier
        ' groups are kept.
        If statusTitle.Count - 1 < titleCount Then RedimObjectStatusClass(statusTitle, titleCount, False) '追加分のstatusTitleにメモリ確保
        If statusZumen.Count - 1 < sankakuGunCount Then RedimObjectStatusClass(statusZumen, sankakuGunCount, False) '追加分のstatusZumen(図面用の配置中心)にメモリ確保
        If statusHyou.Count - 1 < sankakuGunCount + 2 Then RedimObjectStatusClass(statusHyou, sankakuGunCount + 2, False) '追加分のstatusHyou(表)にメモリ確保

        ' The Etc row whose EtcId equals the group id holds the group's placement center and font
        ' and color settings; if there is no row, statusZumen is left as it is.
        Using dt As DataTable = clsFile.DataTable("SELECT * FROM Etc WHERE EtcId=" & nSelectSankakuGunId.ToString() & ";")
            If dt.Rows.Count > 0 Then
                Dim clsZumenStatus As ClassObjectStatus = New ClassObjectStatus '三角群の配置中心
                With clsZumenStatus
                    .X = ThatsNullNum(dt.Rows(0).Item("x"))
                    .Y = ThatsNullNum(dt.Rows(0).Item("y"))
                    .Sonota = ThatsNull(dt.Rows(0).Item("Sonota"))
                    .FontBold = ThatsNullNum(dt.Rows(0).Item("FntBold")) = 1
                    .IroOuter = ThatsNullInt(dt.Rows(0).Item("IroOuter"))
                    .FontItalic = ThatsNullNum(dt.Rows(0).Item("FntItalic")) = 1
                    .FontName = ThatsNull(dt.Rows(0).Item("FntName"))
                    .FontSize = ThatsNullNum(dt.Rows(0).Item("FntSize"))
                    .FontStrikethrough = ThatsNullNum(dt.Rows(0).Item("FntStrikethrough")) = 1
                    .FontUnderline = ThatsNullNum(dt.Rows(0).Item("FntUnderline")) = 1
                    .FontColor = ThatsNullInt(dt.Rows(0).Item("FntColor"))
                    .Angle = ThatsNullInt(dt.Rows(0).Item("Angle"))
                    .IroInner = ThatsNullInt(dt.Rows(0).Item("IroInner"))
                    .IroStyle = ThatsNullInt(dt.Rows(0).Item("IroStyle"))
                    .HyoujiSettei = ThatsNullInt(dt.Rows(0).Item("HyoujiSettei"))
                    .Tekiyo = ThatsNull(dt.Rows(0).Item("Tekiyo"))
                    ' Clone is called only when the entry for this group has no position yet (X
                    ' and Y both 0), so a position that is already set takes priority over the
                    ' file.
                    If statusZumen(sankakuGunCount).X = 0 AndAlso statusZumen(sankakuGunCount).Y = 0 Then
                        'setting.xmlに情報がない場合
                        Call clsZumenStatus.Clone(statusZumen(sankakuGunCount))
                    End If
                End With
            End If
        End Using

        ' The triangle array must be sized to the new running total before the loop below writes
        ' up to that index.
        SankakuRedim(sankakuCount(sankakuGunCount + 1))


        ' Rows are taken from this group's first ID upward, sorted by BigId and then SankakuId, so
        ' the order in memory follows BigId first.
        Using dr As DataTable = clsFile.DataTable("SELECT * FROM Sankaku WHERE SankakuId>=" & nStartSankakuNumber.ToString() & " ORDER BY BigId,SankakuId;")
            If dr.Rows.Count > 0 Then
                ' Writing starts just after the previous group's last triangle, so earlier groups
                ' are not overwritten.
                nSankaku = sankakuCount(sankakuGunCount) + 1
                For rep As Integer = 0 To dr.Rows.Count - 1

                    Sankaku(nSankaku).Bangou0 = ThatsNull(dr.Rows(rep)("Bangou0"))
                    Sankaku(nSankaku).x1 = ThatsNullNum(dr.Rows(rep)("x1"))
                    Sankaku(nSankaku).y1 = ThatsNullNum(dr.Rows(rep)("y1"))
                    Sankaku(nSankaku).x2 = ThatsNullNum(dr.Rows(rep)("x2"))
                    Sankaku(nSankaku).y2 = ThatsNullNum(dr.Rows(rep)("y2"))
                    Sankaku(nSankaku).x3 = ThatsNullNum(dr.Rows(rep)("x3"))
                    Sankaku(nSankaku).y3 = ThatsNullNum(dr.Rows(rep)("y3"))
                    Sankaku(nSankaku).Comment1 = ThatsNull(dr.Rows(rep)("Comment1"))
                    Sankaku(nSankaku).Comment2 = ThatsNull(dr.Rows(rep)("Comment2"))

                    Sankaku(nSankaku).MotoHen = ThatsNullInt(dr.Rows(rep)("MotoHen"))

                    Sankaku(nSankaku).Zure1 = ThatsNullNum(dr.Rows(rep)("Zure1"))
                    Sankaku(nSankaku).Zure2 = ThatsNullNum(dr.Rows(rep)("Zure2"))
                    Sankaku(nSankaku).HyoujiSettei = ThatsNullInt(dr.Rows(rep)("HyoujiSettei"))


                    Sankaku(nSankaku).Aka = ThatsNullNum(dr.Rows(rep)("Aka"))
                    Sankaku(nSankaku).Akak = ThatsNullNum(dr.Rows(rep)("Akak"))
                    Sankaku(nSankaku).Ao = ThatsNullNum(dr.Rows(rep)("Ao"))
                    Sankaku(nSankaku).Aok = ThatsNullNum(dr.Rows(rep)("Aok"))


                    Sankaku(nSankaku).SMX(0) = ThatsNullNum(dr.Rows(rep)("SMX0"))
                    Sankaku(nSankaku).SMY(0) = ThatsNullNum(dr.Rows(rep)("SMY0"))
                    Sankaku(nSankaku).SMX(1) = ThatsNullNum(dr.Rows(rep)("SMX1"))
                    Sankaku(nSankaku).SMY(1) = ThatsNullNum(dr.Rows(rep)("SMY1"))
                    Sankaku(nSankaku).SMX(2) = ThatsNullNum(dr.Rows(rep)("SMX2"))
                    Sankaku(nSankaku).SMY(2) = ThatsNullNum(dr.Rows(rep)("SMY2"))
                    Sankaku(nSankaku).SMX(3) = ThatsNullNum(dr.Rows(rep)("SMX3"))
                    Sankaku(nSankaku).SMY(3) = ThatsNullNum(dr.Rows(rep)("SMY3"))


                    Sankaku(nSankaku).SLL(0) = ThatsNullNum(dr.Rows(rep)("SLL0"))
                    Sankaku(nSankaku).SLT(0) = ThatsNullNum(dr.Rows(rep)("SLT0"))
                    Sankaku(nSankaku).SLA(0) = ThatsNullNum(dr.Rows(rep)("SLA0"))

                    Sankaku(nSankaku).SLL(1) = ThatsNullNum(dr.Rows(rep)("SLL1"))
                    Sankaku(nSankaku).SLT(1) = ThatsNullNum(dr.Rows(rep)("SLT1"))
                    Sankaku(nSankaku).SLA(1) = ThatsNullNum(dr.Rows(rep)("SLA1"))

                    Sankaku(nSankaku).SLL(2) = ThatsNullNum(dr.Rows(rep)("SLL2"))
                    Sankaku(nSankaku).SLT(2) = ThatsNullNum(dr.Rows(rep)("SLT2"))
                    Sankaku(nSankaku).SLA(2) = ThatsNullNum(dr.Rows(rep)("SLA2"))

                    Sankaku(nSankaku).SLL(3) = ThatsNullNum(dr.Rows(rep)("SLL3"))
                    Sankaku(nSankaku).SLT(3) = ThatsNullNum(dr.Rows(rep)("SLT3"))
                    Sankaku(nSankaku).SLA(3) = ThatsNullNum(dr.Rows(rep)("SLA3"))

                    Sankaku(nSankaku).Bangou1 = ThatsNull(dr.Rows(rep)("Bangou1"))
                    Sankaku(nSankaku).Bangou2 = ThatsNull(dr.Rows(rep)("Bangou2"))
                    Sankaku(nSankaku).Bangou3 = ThatsNull(dr.Rows(rep)("Bangou3"))

                    nSankaku = nSankaku + 1
                    ' Stops once this group's count is filled, so rows with higher IDs are not
                    ' loaded into this group.
                    If nSankaku > sankakuCount(sankakuGunCount + 1) Then
                        Exit For
                    End If

                Next rep
            End If
        End Using

        ' Hen is resized in the same way before the edge rows are written.
        ReDim Preserve Hen(henCount(sankakuGunCount + 1))
        '辺用の変数の拡張
        Using dr As DataTable = clsFile.DataTable("SELECT * FROM Hen WHERE HenId>=" & nStartHenNumber.ToString() & " ORDER BY HenId;")                             '辺データベースの読み込み（三角形其々は辺をもつ)
            ' Edges follow the same rule as triangles: they are written from the previous running
            ' total plus one and stop at this group's total.
            nHen = henCount(sankakuGunCount) + 1

            For rep As Integer = 0 To dr.Rows.Count - 1

                Hen(nHen).x1 = ThatsNullNum(dr.Rows(rep)("x1"))
                Hen(nHen).y1 = ThatsNullNum(dr.Rows(rep)("y1"))
                Hen(nHen).x2 = ThatsNullNum(dr.Rows(rep)("x2"))
                Hen(nHen).y2 = ThatsNullNum(dr.Rows(rep)("y2"))
                Hen(nHen).Pm = ThatsNullInt(dr.Rows(rep)("Pm"))

                nHen = nHen + 1
                If nHen > henCount(sankakuGunCount + 1) Then
                    Exit For
                End If

            Next rep
        End Using


        ' Err is checked before closing, because the cleanup calls below also run under Resume
        ' Next and could change Err.
        If Err.Number <> 0 Then bFileLoad = False

        clsFile.ConnectionClose("FileLoad", True)
        clsFile.ConnectionDispose()

        If Err.Number <> 0 Then
            Err.Clear()
        End If

        ' False means some step raised an error. Partly filled arrays and the enlarged count slots
        ' are not rolled back.
        FileLoadVer200OnlyOne = bFileLoad

    End Function

    ''' <summary>
    ''' 表の読み込み（総括表、控除面積表）
    ''' </summary>
    ''' <param name="clsFile"></param>
    ''' <remarks></remarks>
    Private Sub FileLoadKoujyoOnly(ByRef clsFile As ClassHandleDatabase)

        ' Holds the next table row to fill. Each header row resets it, and each data row advances
        ' it by one.
        Dim nHyoId As Integer
        ' Sorting by HyoId puts the -2 table (deduction) before the -1 table (summary). Within
        ' each table the HyoNumber=-1 header sorts ahead of the data rows that follow it.
        Using dr As DataTable = clsFile.DataTable("SELECT * FROM HyoText WHERE HyoId=-1 OR HyoId=-2 ORDER BY HyoId, HyoNumber;")
            For i As Integer = 0 To dr.Rows.Count - 1
                Dim nHyoCodeTmp As Integer = ThatsNullInt(dr.Rows(i).Item("HyoId"))
                Dim nNumber As Integer = ThatsNullInt(dr.Rows(i).Item("HyoNumber"))
                Select Case nHyoCodeTmp 'HyoNameとの齟齬をなくすため、HyoNameは使わない
                    Case -2
                        ' A header row's Col1 is the number of rows to append. Filling starts at
                        ' the current row count: with 3 existing rows and Col1=4, Rows becomes 7
                        ' and rows 3 to 6 are filled.
                        If nNumber = -1 Then
                            nHyoId = HyouKoujyo.Rows
                            HyouKoujyo.Rows += ThatsNullInt(dr.Rows(i).Item("Col1"))
                        Else    '読み込み後、1レコードずつ読み込む
                            ' Columns Col1 to Col6 map in order to Num, A, B, C, Total and
                            ' Outline, and the values are read as strings.
                            HyouKoujyo.Item(nHyoId).Num = ThatsNull(dr.Rows(i).Item("Col1"))
                            HyouKoujyo.Item(nHyoId).A = ThatsNull(dr.Rows(i).Item("Col2"))
                            HyouKoujyo.Item(nHyoId).B = ThatsNull(dr.Rows(i).Item("Col3"))
                            HyouKoujyo.Item(nHyoId).C = ThatsNull(dr.Rows(i).Item("Col4"))
                            HyouKoujyo.Item(nHyoId).Total = ThatsNull(dr.Rows(i).Item("Col5"))
                            HyouKoujyo.Item(nHyoId).Outline = ThatsNull(dr.Rows(i).Item("Col6"))
                            nHyoId += 1
                        End If
                    Case -1
                        If nNumber = -1 Then
                            nHyoId = HyouSoukatu.Rows
                            HyouSoukatu.Rows += ThatsNullInt(dr.Rows(i).Item("Col1"))
                        Else    '読み込み後、1レコードずつ読み込む
                            HyouSoukatu.Item(nHyoId).Num = ThatsNull(dr.Rows(i).Item("Col1"))
                            HyouSoukatu.Item(nHyoId).A = ThatsNull(dr.Rows(i).Item("Col2"))
                            HyouSoukatu.Item(nHyoId).B = ThatsNull(dr.Rows(i).Item("Col3"))
                            HyouSoukatu.Item(nHyoId).C = ThatsNull(dr.Rows(i).Item("Col4"))
                            HyouSoukatu.Item(nHyoId).Total = ThatsNull(dr.Rows(i).Item("Col5"))
                            HyouSoukatu.Item(nHyoId).Outline = ThatsNull(dr.Rows(i).Item("Col6"))
                            nHyoId += 1
                        End If
                End Select
            Next

        End Using
    End Sub

    ''' <summary>
    ''' XMLファイルとファイル読み込みした図枠とを比較し、
    ''' 一致する図枠がない場合は図枠タイプ部を"99"とし、図枠の一般情報を書き込む。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FileLoadCheckWaku()
        Dim bCompare As Boolean
        Dim i As Integer
        Dim nFileId As Integer
        Dim sText As String

        On Error Resume Next

        'ファイル読み込みした図枠と、図枠ファイル(xml)の図枠とを読み込み・比較する
        nFileId = statusEtc(genumStatusEtc.eWaku1).Retusu
        ' Retusu holds the frame code loaded from the file. The value -1 skips the search and
        ' treats the frame as matched.
        If nFileId = -1 Then '-1はすでに該当図枠が除去されている場合の値
            bCompare = True
        Else
            ' Searches W1 to W98 for a CODE equal to the file's code. If none matches, the For
            ' loop leaves i at 99, so the comparison below is skipped and bCompare stays False.
            For i = 1 To 98 'HeronZukei.xmlに入ってる図枠は98まで
                If CDec(GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "W" & i.ToString(), "CODE")) = nFileId Then
                    Exit For
                End If
            Next
            If i < 99 Then
                Dim wakuCompare As ClassXmlFigure = New ClassXmlFigure
                Call LoadXmlFigure(wakuCompare, genumStatusEtc.eWaku1, i)
                ' The result depends on WakuXml already holding the frame read from the file.
                bCompare = wakuCompare.Compare(WakuXml)

            End If

        End If

        ' With no match, slot W99 is reset to an empty CODE and TITLE; its INPUT, TEXT and LINE
        ' entries are not touched in this branch.
        If bCompare = False Then
            PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & "99", "CODE", "") '新規に記入するエリアを一旦0で初期化
            PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & "99", "TITLE", "")

        Else '図枠が一致した場合、setting.xmlにどの図枠が一致したか登録しておき、以降setting.xmlから図枠を読み込むようにする。

            ' Setting Retusu to -1 means later calls skip the XML search and take this branch
            ' directly.
            statusEtc(genumStatusEtc.eWaku1).Retusu = -1 '-1:すでに該当図枠が除去されている場合の値
            PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & "99", "CODE", "-1") '新規に記入するエリアを一旦0で初期化
            PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & "99", "TITLE", "(このファイルの独自設定)")
            ' Ten INPUT, TEXT and LINE entries are always written. Slots past WakuXml's own counts
            ' get empty strings, so values left from an earlier frame are overwritten.
            For i = 0 To 9
                If i <= WakuXml.InputCount - 1 Then
                    sText = WakuXml.InputData(i).Output()
                Else
                    sText = ""
                End If

                PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & "99", "INPUT" & (i + 1).ToString(), sText)
            Next

            For i = 0 To 9
                If i <= WakuXml.TextCount - 1 Then
                    sText = WakuXml.TextData(i).Output()
                Else
                    sText = ""
                End If

                PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & "99", "TEXT" & (i + 1).ToString(), sText)
            Next

            For i = 0 To 9
                If i <= WakuXml.LineCount - 1 Then
                    sText = WakuXml.LineData(i).Output()
                Else
                    sText = ""
                End If

                PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & "99", "LINE" & (i + 1).ToString(), sText)
            Next
        End If
        ' Set on every path, so the preview form's frame list is rebuilt whether or not the frame
        ' matched.
        frmPreviewOperate.gbResetWakuList = True

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    'CheckInputValue の戻り値（ビットの組み合わせ）
    Friend Const W_ERR_NOINPUT As Integer = 1
    ''' <summary>
    ''' The flags combine with Or. CheckInputValue also sets 16 for too many integer digits, 32 for
    ''' too many decimal digits, and returns 128 alone when an error occurs.
    ''' </summary>
    Friend Const W_ERR_DOUBLESHOSU As Integer = 2
    Friend Const W_ERR_OVERMAX As Integer = 4
    Friend Const W_ERR_OVERMIN As Integer = 8

    ''' <summary>
    ''' 入力値の妥当性チェック
    ''' </summary>
    ''' <param name="wMax">入力値域(最大)</param>
    ''' <param name="wMin">入力値域(最小)</param>
    ''' <param name="UeKeta">小数点上の桁数</param>
    ''' <param name="SitaKeta">小数点以下の桁数</param>
    ''' <param name="nRoundMethod">少数値の扱い</param>
    ''' <param name="HanteiMoji">データ文字列(入出力用)</param>
    ''' <returns>0:OK、1:空白、2:小数点が2つ以上、4:入力値域(大)、8:入力値域(小)不正</returns>
    ''' <remarks></remarks>
    Friend Function CheckInputValue(ByVal wMax As Decimal, ByVal wMin As Decimal, ByVal UeKeta As Integer, ByVal SitaKeta As Integer, ByVal nRoundMethod As Integer, ByRef HanteiMoji As String) As Integer


        Dim i As Integer
        Dim nRet As Integer
        Dim shosuChar As Integer


        On Error GoTo ErrorHandleEnd


        'チェックする前にまず01.と仮定してみる
        nRet = 0
        ' An empty string returns at once with only the no-input bit, before any other check.
        If HanteiMoji = "" Then Return nRet Or W_ERR_NOINPUT

        ' Both range checks use the numeric value of the string as given, before trailing zeros
        ' are removed or any rounding is applied.
        If wMax < ThatsNullNum(HanteiMoji) Then
            nRet = nRet Or W_ERR_OVERMAX '入力値域(大)
        End If
        If ThatsNullNum(HanteiMoji) < wMin Then
            nRet = nRet Or W_ERR_OVERMIN '入力値域(小)
        End If

        ' shosuChar is the 1-based position of the first decimal point. With no point it is set to
        ' one past the end, as if a point followed the last digit.
        shosuChar = InStr(HanteiMoji, ".")              'データ文字列に小点数点があるか？なければ 0
        If shosuChar = 0 Then
            shosuChar = Len(HanteiMoji) + 1
        Else
            ' Removes trailing zeros; removal stops at the decimal point because that character is
            ' not "0". For example, "79.300" becomes "79.3" and "100.00" becomes "100.".
            For i = 1 To Len(HanteiMoji)             '小数点が入力されている場合、後ろが0ならば0を削る（０の入力値域決定による）
                If Right(HanteiMoji, 1) = "0" Then   '79.30はアウトだがXXX.30は0をOKとする場合、xxxがある
                    HanteiMoji = Left(HanteiMoji, Len(HanteiMoji) - 1)
                End If
            Next
        End If

        ' Searching from just after the first point finds a second one. With no point, the search
        ' starts past the end and returns 0.
        If InStr(shosuChar + 1, HanteiMoji, ".") > 0 Then
            nRet = nRet Or W_ERR_DOUBLESHOSU '小数点2つ以上はエラー
        End If


        ' Every character before the point counts, including any sign: with UeKeta=3, "1234.5" has
        ' the point at 5, and 4 < 5 sets bit 16.
        If UeKeta + 1 < shosuChar Then
            nRet = nRet Or 16 '小数点上の桁数オーバー
        End If

        ' This is true when more than SitaKeta characters follow the point; a string without a
        ' point never meets it. With SitaKeta=2, "1.235" has length 5 >= 2+2+1 and sets bit 32.
        If shosuChar <> 0 AndAlso Len(HanteiMoji) >= shosuChar + SitaKeta + 1 Then
            nRet = nRet Or 32 '小数点以下の桁数オーバー
            '小数点以下の扱い指定があり、かつ、依然として小数点以下に桁数が残っている場合
            If nRoundMethod = 3 Then
                If ThatsNullNum(Mid(HanteiMoji, shosuChar + SitaKeta + 1, 1)) < 5 Then
                    nRoundMethod = 2
                Else
                    nRoundMethod = 1
                End If
            End If
            Select Case nRoundMethod
                Case 1
                    ' Cuts the string to SitaKeta decimals and then adds one unit in the last
                    ' place: "1.235" becomes "1.23", then 1.23 + 0.1^2 gives "1.24". The bit-32
                    ' flag stays set after rounding, and other method values leave the string as
                    ' it is.
                    HanteiMoji = Left(HanteiMoji, shosuChar + SitaKeta)                               '小数点以下の扱いを切り上げとする場合
                    HanteiMoji = CStr(CDbl(ThatsNullNum(HanteiMoji)) + 0.1 ^ SitaKeta)
                Case 2
                    HanteiMoji = Left(HanteiMoji, shosuChar + SitaKeta) '切り捨てとする場合
            End Select
        End If
ErrorHandleEnd:
        ' The label is also reached on normal fall-through, where Err.Number is 0. After an error
        ' the return value is 128 alone, replacing any bits already set.
        If Err.Number <> 0 Then
            ErrorShori("mdlSankaku-CheckInputValue")
            nRet = 128
        End If

        Return nRet

    End Function

End Module
