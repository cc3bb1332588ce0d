' Keeps an undo history of the whole editing state in a private copy of a template database file,
' with one row per step in the table Undo (UndoId, UndoKind, UndoData). Kind 0 rows hold a full
' snapshot: GetUndoData turns the global drawing, table and layout state into delimited text,
' MakeUndoData deflates and stores it, and Undo inflates it and passes it to LetUndoData, which
' writes every value back. Kind 1 rows hold only the shown form and preview mode, written by
' MakeUndoDataChangeForm and replayed by Undo. The msBefore caches skip a row when nothing
' changed, and the DontMake flag stops recording while an undo is being applied. Most members run
' under On Error Resume Next, so a failing statement is skipped and its error cleared instead of
' reaching the caller.
Imports EldeBex.Heron3.ThatsNullExtension
Public Class ClassUndo
    Implements IDisposable

    ''' <summary>
    ''' Guards Dispose(Boolean), so a second call returns at once without touching the connection or
    ''' the file again.
    ''' </summary>
    Protected disposed As Boolean = False
    ''' <summary>
    ''' Handle to this instance's undo file; most members open it around their own queries and close
    ''' it again, so no connection is left open between calls.
    ''' </summary>
    Private clsDbUndo As ClassHandleDatabase
    ''' <summary>
    ''' Path of the database copy made in New and deleted in Dispose; it holds the last name tried
    ''' by the constructor's search loop.
    ''' </summary>
    Private msTargetPath As String = ""
    ''' <summary>
    ''' Checked by the parameterless MakeUndoData, MakeUndoDataTemp and MakeUndoDataChangeForm;
    ''' MakeUndoData(Integer) does not check it itself.
    ''' </summary>
    Private mbDontMake As Boolean       'UndoDataを作成しないフラグ

    '①UndoDataの構造　項目内の区切り文字は「;」　idを連番で保存し、種類を示す項目
    'UndoId	UndoKind	UndoData
    'int	    int	        stream
    '                     Data
    '                     Windowの状態 ; プレビューの表示モード

    '②UndoData用の区切り文字　「項目区切り」をID 1と仮に置いて表現する
    '③Undoの処理　最後のIDの種類で反転
    'BeforeUndoData 前回UndoDataTextCompress
    'BeforeUndoDataChangeForm 前回のUndoDataTextChangeForm
    'BeforeSetting 前回のSetteing
    'BeforeHyoWidth 前回のHyoWidth
    'BeforeFileInfo　前回のFileInfo
    'BeforeHyoText　前回のHyoText
    'BeforeEtc　前回のEtc
    'BeforeSankaku 前回のSankaku
    'BeforeHen 前回のHen
    'BeforeHyouEtcText 前回のHyouEtcText
    'BeforeWakuText 前回のWakuText

    Public Sub New()
        ' Every instance starts from a copy of this template, so the Undo table and its columns
        ' exist before the first row is written.
        Dim sOriginalPath As String = gsAppPath & "LpEmptyUndo.db"

        Dim nCount As Integer
        ' Searches LpUndo0001.db to LpUndo9999.db for a usable name; D4 pads the counter, so 7
        ' gives LpUndo0007.db. A leftover file is deleted first; if the delete fails, for example
        ' because another process holds the file open, the file still exists and the loop moves on
        ' to the next number.
        For nCount = 1 To 9999
            msTargetPath = gsAppPath & "LpUndo" & nCount.ToString("D4") & ".db"
            If IO.File.Exists(msTargetPath) Then
                Try
                    IO.File.Delete(msTargetPath)
                Catch ex As Exception
                    ' The Try has already handled the exception; the existence check below decides
                    ' whether this name can be used.
                    Err.Clear()
                End Try
            End If
            If IO.File.Exists(msTargetPath) = False Then
                Exit For
            End If
        Next

        ' File.Copy without an overwrite argument raises when the target exists, which is why the
        ' loop must stop on a name that is absent.
        IO.File.Copy(sOriginalPath, msTargetPath)
        clsDbUndo = New ClassHandleDatabase
        ' Only records the file; each operation opens and closes its own connection later.
        clsDbUndo.ConnectionPath = msTargetPath
    End Sub

    ''' <summary>
    ''' Stores a snapshot under a caller-chosen negative id, which UndoDataTemp later restores with
    ''' the same id. Unlike the parameterless MakeUndoData it records no form state and leaves
    ''' gbEdited alone; a non-negative argument makes MakeUndoData(Integer) use the next sequential
    ''' id instead.
    ''' </summary>
    Friend Sub MakeUndoDataTemp(nTempUndoMinusId As Integer)
        On Error Resume Next
        If mbDontMake = True Then Exit Sub

        Call MakeUndoData(nTempUndoMinusId)
        Call SetUndoCounter()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Normal recording point after an edit: a kind 0 snapshot with the next sequential id, then a
    ''' kind 1 form-state row if the form or preview mode differs from the last one recorded, so one
    ''' call can add up to two rows.
    ''' </summary>
    Friend Sub MakeUndoData()
        On Error Resume Next
        If mbDontMake = True Then Exit Sub

        Call MakeUndoData(0)
        MakeUndoDataChangeForm()
        ' Set even when MakeUndoData(0) found the state unchanged and wrote no row.
        gbEdited = True
        Call SetUndoCounter()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Records which form is shown as kind 1 text, which Undo later splits on ";" to switch the
    ''' form back.
    ''' </summary>
    Friend Sub MakeUndoDataChangeForm()
        On Error Resume Next
        If mbDontMake = True Then Exit Sub

        ' Enum ToString gives the member name, so the text looks like "ePreview;2" while the
        ' preview is shown (mode as its integer) and is just the form name otherwise.
        Dim sUndoText As String = geShowForm.ToString

        Select Case geShowForm
            Case genumTargetForm.ePreview
                sUndoText &= ";" & frmPreviewOperate.geShowMode.ThatsNullInt.ToString
        End Select

        ' Repeated calls with no switch of form or mode add no rows, because the text equals the
        ' last one recorded or restored.
        If sUndoText = msBeforeUndoDataChangeForm Then Exit Sub
        msBeforeUndoDataChangeForm = sUndoText

        clsDbUndo.ConnectionOpen()

        ' Ids come from one sequence shared with kind 0 rows, so ordering by UndoId gives the
        ' recording order across both kinds.
        Dim nUndoId As Integer = clsDbUndo.ExecuteScalarInteger("SELECT MAX(UndoId) FROM Undo") + 1

        ' Columns are filled by position: 0 is UndoId, 1 is UndoKind, 2 is UndoData.
        clsDbUndo.AddNew("Undo")
        clsDbUndo.AddData(0, nUndoId)
        clsDbUndo.AddData(1, 1)
        ' Stored as plain UTF-8 bytes, not deflated, so Undo decodes kind 1 rows directly with
        ' UTF8.GetString.
        clsDbUndo.AddData(2, System.Text.Encoding.UTF8.GetBytes(sUndoText))
        clsDbUndo.AddUpdate()
        clsDbUndo.ConnectionClose()

        Call SetUndoCounter()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Builds a snapshot with GetUndoData and stores it as a kind 0 row. A value of 0 or more takes
    ''' the next sequential id; a negative value becomes the id itself, and any earlier row with it
    ''' is replaced, so each temporary id holds at most one snapshot.
    ''' </summary>
    Friend Sub MakeUndoData(nTempUndoMinusId As Integer)
        On Error Resume Next
        'UndoDataは以下の構造とする。区切り文字は Chr(&HB),Chr(&H9),Chr(&HC)　その他の文字とかぶるかも。その場合区切り文字変えればいいから、、

        'UndoData
        ' SettingData
        'HyoHaba
        'FileInfo
        'Hyo
        'Etc
        'Sankaku
        'Hen
        'HyoukiEtc
        'WakuText

        Dim sThisUndoData As String = GetUndoData()
        ' Compared with the last snapshot stored or restored; an identical state writes nothing.
        ' This also holds for temporary ids: if the state equals the last snapshot, no temp row is
        ' written and a later UndoDataTemp for that id finds nothing to restore.
        If sThisUndoData = msBeforeUndoData Then Exit Sub
        msBeforeUndoData = sThisUndoData

        '圧縮 UTF16→UTF8→圧縮 速かった
        Dim by As Byte()
        ' Digits and separators take one byte each in UTF-8 against two in a UTF-16 string, so
        ' less data goes into the deflater.
        Dim nUB As Byte() = System.Text.Encoding.UTF8.GetBytes(sThisUndoData)
        Using ms As New IO.MemoryStream
            ' leaveOpen True keeps ms usable after ds closes; closing ds is what flushes the last
            ' compressed block into ms, so ToArray must come after it.
            Using ds As New System.IO.Compression.DeflateStream(ms, System.IO.Compression.CompressionMode.Compress, True)
                ds.Write(nUB, 0, nUB.Length)
                ds.Close()
            End Using
            by = ms.ToArray
            ms.Close()
        End Using

        '---------------------------
        clsDbUndo.ConnectionOpen()

        Dim nUndoId As Integer
        If nTempUndoMinusId >= 0 Then
            nUndoId = clsDbUndo.ExecuteScalarInteger("SELECT MAX(UndoId) FROM Undo") + 1
        Else
            nUndoId = nTempUndoMinusId

            ' The new row reuses this id, so the old row with it is removed first to keep the id
            ' unique.
            clsDbUndo.Execute("DELETE FROM Undo WHERE UndoId=" & nUndoId.ToString)
        End If

        clsDbUndo.AddNew("Undo")
        clsDbUndo.AddData(0, nUndoId)
        ' Kind 0 marks a deflated full snapshot, the only kind LetUndoData handles.
        clsDbUndo.AddData(1, 0)
        clsDbUndo.AddData(2, by)
        clsDbUndo.AddUpdate()
        clsDbUndo.ConnectionClose()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Turns the global editing state into one string of blocks joined by msSepBlock; inside a
    ''' block records are split by msSepLine and fields by msSepPart, and String.Join turns numbers
    ''' into text with their default ToString. LetUndoData reads the same layout by position, so any
    ''' field added, removed or moved here must change there at the same place. A record whose
    ''' building statement fails is left out, because On Error Resume Next skips that Append.
    ''' </summary>
    Private Function GetUndoData() As String
        On Error Resume Next
        'UndoDataは以下の構造とする。区切り文字は Chr(&HB),Chr(&H9),Chr(&HC)　その他の文字とかぶるかも。その場合区切り文字変えればいいから、、

        'UndoData
        ' SettingData
        'HyoHaba
        'FileInfo
        'Hyo
        'Etc
        'Sankaku
        'Hen
        'HyoukiEtc
        'WakuText

        Dim sbTemp As New Text.StringBuilder

        ' Single values joined by msSepLine, 27 in this order, read back as sMycm(0) to sMycm(26).
        ' Several are sizes (sankakuGunCount, UBound(HyouPos), UBound(Hyou), statusHyou.Count - 1)
        ' that LetUndoData uses to resize arrays before later blocks refill them.
        Dim sSetting As String = String.Join(msSepLine, {
                                              sankakuCount(2),
                                              henCount(2),
                                              titleCount,
                                              gePrintStatus,
                                              Hyouki,
                                              sankakuGunCount,
                                              previewInputScale,
                                              previewViewScale,
                                              gnRoundPosLine,
                                              gnRoundMethodLine,
                                              gwLineWidth,
                                              gsSankakuNameKakko,
                                              HyouKazu,
                                              UBound(HyouPos),
                                              UBound(Hyou),
                                              gnRoundPosArea,
                                              gnRoundMethodArea,
                                              gwLineWidthMM,
                                              geSankakuBangouPrinter.ThatsNullInt,
                                              geHenPrinter.ThatsNullInt,
                                              statusHyou.Count - 1,
                                              currentHen,
                                              gnEditSankakuGunIndex,
                                              gsInitFontName,
                                              geSankakuBangouScreen.ThatsNullInt,
                                              geHenScreen.ThatsNullInt,
                                              gsSankakuNameKakkoScreen
                                              })


        If sSetting <> msBeforeSetting Then
            msBeforeSetting = sSetting
        Else
        End If

        '--------------------------
        '総括表の幅
        Dim sHyoHaba As String
        sbTemp.Clear()
        Dim nCount As Integer
        ' One record per HyouPos entry from index 1, each starting with its own index so the
        ' restore writes it back to the same slot; index 0 is not stored.
        For nCount = 1 To UBound(HyouPos)
            sbTemp.Append(String.Join(msSepPart,
                                      {
                                        nCount.ToString,
                                        HyouPos(nCount).Col1Left,
                                        HyouPos(nCount).Col1Text,
                                        HyouPos(nCount).Col2Left,
                                        HyouPos(nCount).Col2Text,
                                        HyouPos(nCount).Col3Left,
                                        HyouPos(nCount).Col3Text,
                                        HyouPos(nCount).Col4Left,
                                        HyouPos(nCount).Col4Text,
                                        HyouPos(nCount).Col5Left,
                                        HyouPos(nCount).Col5Text,
                                        HyouPos(nCount).Col6Left,
                                        HyouPos(nCount).Col6Text,
                                        HyouPos(nCount).TotalWidth,
                                        HyouPos(nCount).RowHeight
                                        }))
            sbTemp.Append(msSepLine)
        Next
        sHyoHaba = sbTemp.ToString
        If sHyoHaba <> msBeforeHyoWidth Then
            msBeforeHyoWidth = sHyoHaba
        Else
        End If

        'FileInfo
        Dim sFileInfo As String
        sbTemp.Clear()
        ' Entries 1 to sankakuGunCount; on restore, sankakuFile is first resized from the settings
        ' block to that count plus one, so these indexes exist.
        For nCount = 1 To sankakuGunCount
            With sankakuFile(nCount)

                sbTemp.Append(String.Join(msSepPart,
                    {
                        nCount.ToString,
                        .AutoFileName.ThatsNull,
                        .AutoFilePath.ThatsNull,
                        .MensekiType,
                        .NowFileName.ThatsNull,
                        .NowFilePath.ThatsNull
                    }))
                sbTemp.Append(msSepLine)
            End With
        Next
        sFileInfo = sbTemp.ToString
        If sFileInfo <> msBeforeFileInfo Then
            msBeforeFileInfo = sFileInfo
        Else
        End If

        '表の内容
        Dim sHyoText As String
        sbTemp.Clear()
        Dim nCount2 As Integer
        ' Each table writes a header record "index, -1, Rows" before its rows; the -1 tells
        ' LetUndoData to set Rows, and because the header comes first Rows is set before Item(row)
        ' is written. Table 2 with 3 rows gives 2,-1,3 then records 2,0,…, 2,1,…, 2,2,….
        For nCount = 1 To UBound(Hyou)
            sbTemp.Append(String.Join(msSepPart,
                                        {
                                          nCount.ToString,
                                          "-1",
                                          Hyou(nCount).Rows
                                        }))
            sbTemp.Append(msSepLine)
            For nCount2 = 0 To Hyou(nCount).Rows - 1
                sbTemp.Append(String.Join(msSepPart,
                          {
                            nCount.ToString,
                            nCount2.ToString,
                            Hyou(nCount).Item(nCount2).Num,
                            Hyou(nCount).Item(nCount2).A,
                            Hyou(nCount).Item(nCount2).B,
                            Hyou(nCount).Item(nCount2).C,
                            Hyou(nCount).Item(nCount2).Total,
                            Hyou(nCount).Item(nCount2).Outline
                        }))
                sbTemp.Append(msSepLine)
            Next
        Next
        sHyoText = sbTemp.ToString
        If sHyoText <> msBeforeHyoText Then
            msBeforeHyoText = sHyoText
        Else
        End If

        'Etc
        sbTemp.Clear()
        ' Every object-status record has 21 fields: an id, 19 properties in fixed order with
        ' booleans as "1" or "0", and a trailing label that LetUndoData does not read. Only the id
        ' decides which object the record goes back to, so the id ranges here must match the
        ' Select Case on restore.
        With statusZumen(1)
            sbTemp.Append(String.Join(msSepPart,
                                      {
                                        "1",
                                        .X,
                                        .Y,
                                        .Sonota.ThatsNull,
                                        IIf(.FontBold, "1", "0").ToString,
                                        .IroOuter,
                                        IIf(.FontItalic, "1", "0").ToString,
                                        .FontName.ThatsNull,
                                        .FontSize,
                                        IIf(.FontStrikethrough, "1", "0").ToString,
                                        IIf(.FontUnderline, "1", "0").ToString,
                                        .FontColor,
                                        .Angle,
                                        .IroInner,
                                        .IroStyle,
                                        .HyoujiSettei,
                                        .Tekiyo.ThatsNull,
                                        .Retusu,
                                        .Menseki,
                                        .FromNum,
                                        "Zumen1"
                                       }) & msSepLine)
        End With

        With statusHyou(1)
            sbTemp.Append(String.Join(msSepPart,
                                     {
                                       "2",
                                       .X,
                                       .Y,
                                       .Sonota.ThatsNull,
                                       IIf(.FontBold, "1", "0").ToString,
                                       .IroOuter,
                                       IIf(.FontItalic, "1", "0").ToString,
                                       .FontName.ThatsNull,
                                       .FontSize,
                                       IIf(.FontStrikethrough, "1", "0").ToString,
                                       IIf(.FontUnderline, "1", "0").ToString,
                                       .FontColor,
                                       .Angle,
                                       .IroInner,
                                       .IroStyle,
                                       .HyoujiSettei,
                                       .Tekiyo.ThatsNull,
                                       .Retusu,
                                       .Menseki,
                                       .FromNum,
                                       "Hyo1"
                                       }) & msSepLine)
        End With

        ' statusEtc(1) to statusEtc(4) get ids 4 to 7 (3 + nCount); the restore maps ids 3 to 10
        ' to statusEtc(nId - 3), which gives indexes 1 to 4 again.
        For nCount = 1 To 4
            With statusEtc(nCount)
                sbTemp.Append(String.Join(msSepPart,
                                          {
                                            (3 + nCount).ToString,
                                            .X,
                                            .Y,
                                            .Sonota.ThatsNull,
                                            IIf(.FontBold, "1", "0").ToString,
                                            .IroOuter,
                                            IIf(.FontItalic, "1", "0").ToString,
                                            .FontName.ThatsNull,
                                            .FontSize,
                                            IIf(.FontStrikethrough, "1", "0").ToString,
                                            IIf(.FontUnderline, "1", "0").ToString,
                                            .FontColor,
                                            .Angle,
                                            .IroInner,
                                            .IroStyle,
                                            .HyoujiSettei,
                                            .Tekiyo.ThatsNull,
                                            .Retusu,
                                            .Menseki,
                                            .FromNum,
                                            "Etc" & nCount.ToString
                                           }) & msSepLine)
            End With
        Next
        ' statusInput uses fixed id 11; its label reads Zumen1, but only the id is used on
        ' restore.
        With statusInput
            sbTemp.Append(String.Join(msSepPart,
                                      {
                                        "11",
                                        .X,
                                        .Y,
                                        .Sonota.ThatsNull,
                                        IIf(.FontBold, "1", "0").ToString,
                                        .IroOuter,
                                        IIf(.FontItalic, "1", "0").ToString,
                                        .FontName.ThatsNull,
                                        .FontSize,
                                        IIf(.FontStrikethrough, "1", "0").ToString,
                                        IIf(.FontUnderline, "1", "0").ToString,
                                        .FontColor,
                                        .Angle,
                                        .IroInner,
                                        .IroStyle,
                                        .HyoujiSettei,
                                        .Tekiyo.ThatsNull,
                                        .Retusu,
                                        .Menseki,
                                        .FromNum,
                                        "Zumen1"
                                       }) & msSepLine)
        End With

        Dim nLoopCount2 As Integer
        ' statusZumen from index 2 gets ids 100 + index, capped at index 99 so the ids stay within
        ' 102 to 199; with 150 groups only entries 2 to 99 are stored. statusZumen(1) already went
        ' out as id 1.
        If sankakuGunCount > 99 Then
            nLoopCount2 = 99
        Else
            nLoopCount2 = sankakuGunCount
        End If
        For nCount = 2 To nLoopCount2
            With statusZumen(nCount)
                sbTemp.Append(String.Join(msSepPart,
                                          {
                                            (100 + nCount).ToString,
                                            .X,
                                            .Y,
                                            .Sonota.ThatsNull,
                                            IIf(.FontBold, "1", "0").ToString,
                                            .IroOuter,
                                            IIf(.FontItalic, "1", "0").ToString,
                                            .FontName.ThatsNull,
                                            .FontSize,
                                            IIf(.FontStrikethrough, "1", "0").ToString,
                                            IIf(.FontUnderline, "1", "0").ToString,
                                            .FontColor,
                                            .Angle,
                                            .IroInner,
                                            .IroStyle,
                                            .HyoujiSettei,
                                            .Tekiyo.ThatsNull,
                                            .Retusu,
                                            .Menseki,
                                            .FromNum,
                                            "Zumen" & nCount.ToString
                                           }) & msSepLine)
            End With
        Next

        ' With HyouKazu = 0 every statusHyou entry from 2 up is stored, otherwise entries 2 to
        ' HyouKazu + 1; ids are 200 + index, and statusHyou(1) already went out as id 2.
        If HyouKazu = 0 Then

            If sankakuGunCount + 2 > 99 Then
                nLoopCount2 = 99
            Else
                nLoopCount2 = sankakuGunCount + 2
            End If
            For nCount = 2 To statusHyou.Count - 1
                With statusHyou(nCount)
                    sbTemp.Append(String.Join(msSepPart,
                                       {
                                        (200 + nCount).ToString,
                                        .X,
                                        .Y,
                                        .Sonota.ThatsNull,
                                        IIf(.FontBold, "1", "0").ToString,
                                        .IroOuter,
                                        IIf(.FontItalic, "1", "0").ToString,
                                        .FontName.ThatsNull,
                                        .FontSize,
                                        IIf(.FontStrikethrough, "1", "0").ToString,
                                        IIf(.FontUnderline, "1", "0").ToString,
                                        .FontColor,
                                        .Angle,
                                        .IroInner,
                                        .IroStyle,
                                        .HyoujiSettei,
                                        .Tekiyo.ThatsNull,
                                        .Retusu,
                                        .Menseki,
                                        .FromNum,
                                         "Hyo" & nCount.ToString
                                       }) & msSepLine)
                End With
            Next
        Else
            If HyouKazu + 1 > 99 Then
                nLoopCount2 = 99
            Else
                nLoopCount2 = HyouKazu + 1
            End If
            For nCount = 2 To HyouKazu + 1
                With statusHyou(nCount)
                    sbTemp.Append(String.Join(msSepPart,
                                       {
                                        (200 + nCount).ToString,
                                        .X,
                                        .Y,
                                        .Sonota.ThatsNull,
                                        IIf(.FontBold, "1", "0").ToString,
                                        .IroOuter,
                                        IIf(.FontItalic, "1", "0").ToString,
                                        .FontName.ThatsNull,
                                        .FontSize,
                                        IIf(.FontStrikethrough, "1", "0").ToString,
                                        IIf(.FontUnderline, "1", "0").ToString,
                                        .FontColor,
                                        .Angle,
                                        .IroInner,
                                        .IroStyle,
                                        .HyoujiSettei,
                                        .Tekiyo.ThatsNull,
                                        .Retusu,
                                        .Menseki,
                                        .FromNum,
                                         "Hyo" & nCount.ToString
                                       }) & msSepLine)
                End With
            Next
        End If

        ' Titles 1 to at most 399 get ids 301 to 699, the band the restore sends to
        ' statusTitle(nId - 300); statusTitle(0) is not stored.
        If titleCount > 399 Then
            nLoopCount2 = 399
        Else
            nLoopCount2 = titleCount
        End If
        For nCount = 1 To nLoopCount2
            With statusTitle(nCount)
                sbTemp.Append(String.Join(msSepPart,
                                       {
                                        (300 + nCount).ToString,
                                        .X,
                                        .Y,
                                        .Sonota.ThatsNull,
                                        IIf(.FontBold, "1", "0").ToString,
                                        .IroOuter,
                                        IIf(.FontItalic, "1", "0").ToString,
                                        .FontName.ThatsNull,
                                        .FontSize,
                                        IIf(.FontStrikethrough, "1", "0").ToString,
                                        IIf(.FontUnderline, "1", "0").ToString,
                                        .FontColor,
                                        .Angle,
                                        .IroInner,
                                        .IroStyle,
                                        .HyoujiSettei,
                                        .Tekiyo.ThatsNull,
                                        .Retusu,
                                        .Menseki,
                                        .FromNum,
                                         "Title" & nCount.ToString
                                       }) & msSepLine)
            End With
        Next

        Dim sEtcText As String = sbTemp.ToString
        If sEtcText <> msBeforeEtc Then
            msBeforeEtc = sEtcText
        Else
        End If

        '------------------

        '表三角
        Dim sSankaku As String
        sbTemp.Clear()
        ' The block opens with a header record whose first field is -1, followed by
        ' sankakuCount(1) onward; the restore recognises it by the -1. Counts 3 and 5 give -1, 3,
        ' 5 joined by msSepPart.
        sbTemp.Append("-1")
        For nCount = 1 To UBound(sankakuCount)
            sbTemp.Append(msSepPart)
            sbTemp.Append(sankakuCount(nCount).ThatsNull)
        Next
        sbTemp.Append(msSepLine)
        ' Each triangle record has 49 fields: its index, then 48 values read back at positions 1
        ' to 48. Sankaku(nCount)(0) to (3) go through the element's default indexed property and
        ' sit between the SLY values.
        For nCount = 1 To UBound(Sankaku)
            With Sankaku(nCount)
                sbTemp.Append(String.Join(msSepPart,
                                         {
                                           nCount.ToString,
                                           .Bangou0,
                                           .x1,
                                           .y1,
                                           .x2,
                                           .y2,
                                           .x3,
                                           .y3,
                                           .Comment1.ThatsNull,
                                           .Comment2.ThatsNull,
                                           .MotoHen,
                                           .Zure1,
                                           .Zure2,
                                           .HyoujiSettei,
                                           .Aka,
                                           .Akak,
                                           .Ao,
                                           .Aok,
                                           Sankaku(nCount)(0),
                                           .SLY(0),
                                           Sankaku(nCount)(1),
                                           .SLY(1),
                                           Sankaku(nCount)(2),
                                           .SLY(2),
                                           Sankaku(nCount)(3),
                                           .SLY(3),
                                           .SMX(0),
                                           .SMY(0),
                                           .SMX(1),
                                           .SMY(1),
                                           .SMX(2),
                                           .SMY(2),
                                           .SMX(3),
                                           .SMY(3),
                                           .SLL(0),
                                           .SLT(0),
                                           .SLA(0),
                                           .SLL(1),
                                           .SLT(1),
                                           .SLA(1),
                                           .SLL(2),
                                           .SLT(2),
                                           .SLA(2),
                                           .SLL(3),
                                           .SLT(3),
                                           .SLA(3),
                                           .Bangou1.ThatsNull,
                                           .Bangou2.ThatsNull,
                                           .Bangou3.ThatsNull
                                          }))
                sbTemp.Append(msSepLine)
            End With
        Next
        sSankaku = sbTemp.ToString
        If sSankaku <> msBeforeSankaku Then
            msBeforeSankaku = sSankaku
        Else
        End If

        '辺
        Dim sHen As String
        ' Same header scheme as the Sankaku block: -1 followed by henCount(1) onward, then one
        ' 6-field record per Hen entry.
        sbTemp.Clear()
        sbTemp.Append("-1")
        For nCount = 1 To UBound(henCount)
            sbTemp.Append(msSepPart)
            sbTemp.Append(henCount(nCount).ThatsNull)
        Next
        sbTemp.Append(msSepLine)
        For nCount = 1 To UBound(Hen)
            With Hen(nCount)
                sbTemp.Append(String.Join(msSepPart,
                                         {
                                           nCount.ToString,
                                           .x1.ToString,
                                           .y1.ToString,
                                           .x2.ToString,
                                           .y2.ToString,
                                           .Pm.ToString
                                          }))
                sbTemp.Append(msSepLine)
            End With
        Next
        sHen = sbTemp.ToString
        If sHen <> msBeforeHen Then
            msBeforeHen = sHen
        Else
        End If

        '総括内訳
        Dim sHyoEtc As String
        sbTemp.Clear()
        ' Two tables share this block, told apart by the first field (1 for HyouSoukatu, 2 for
        ' HyouKoujyo); each uses the header-then-rows scheme of the Hyou block.
        sbTemp.Append(String.Join(msSepPart,
                                  {
                                    1,
                                      "-1",
                                      HyouSoukatu.Rows
                                  }) & msSepLine)
        For nCount = 0 To HyouSoukatu.Rows - 1
            sbTemp.Append(String.Join(msSepPart,
                          {
                              1,
                              nCount.ToString,
                              HyouSoukatu.Item(nCount).Num,
                              HyouSoukatu.Item(nCount).A,
                              HyouSoukatu.Item(nCount).B,
                              HyouSoukatu.Item(nCount).C,
                              HyouSoukatu.Item(nCount).Total,
                              HyouSoukatu.Item(nCount).Outline
                          }) & msSepLine)
        Next

        '控除分類表
        sbTemp.Append(String.Join(msSepPart,
                                  {
                                    2,
                                      "-1",
                                      HyouKoujyo.Rows
                                  }) & msSepLine)
        For nCount = 0 To HyouKoujyo.Rows - 1
            sbTemp.Append(String.Join(msSepPart,
                          {
                              2,
                              nCount.ToString,
                              HyouKoujyo.Item(nCount).Num,
                              HyouKoujyo.Item(nCount).A,
                              HyouKoujyo.Item(nCount).B,
                              HyouKoujyo.Item(nCount).C,
                              HyouKoujyo.Item(nCount).Total,
                              HyouKoujyo.Item(nCount).Outline
                          }) & msSepLine)
        Next

        sHyoEtc = sbTemp.ToString
        If sHyoEtc <> msBeforeHyouEtcText Then
            msBeforeHyouEtcText = sHyoEtc
        Else
        End If


        'WakuText
        Dim sWakuText As String
        sbTemp.Clear()
        ' The header holds InputCount, but the restore ignores it and only writes texts into rows
        ' that already exist in WakuXml.
        sbTemp.Append(String.Join(msSepPart,
                                    {
                                       1,
                                        "-1",
                                       WakuXml.InputCount
                                    }) & msSepLine)

        For nCount = 0 To WakuXml.InputCount - 1
            sbTemp.Append(String.Join(msSepPart,
                                    {
                                       1,
                                        nCount.ToString,
                                       WakuXml(nCount).text
                                    }) & msSepLine)
        Next

        sWakuText = sbTemp.ToString
        If sWakuText <> msBeforeWakuText Then
            msBeforeWakuText = sWakuText
        Else
        End If

        ' Clearing here hides any error that skipped a statement above; the caller still gets
        ' whatever text was built.
        If Err.Number <> 0 Then Err.Clear()
        ' Block order is the index order LetUndoData reads: 0 settings, 1 HyouPos, 2 sankakuFile,
        ' 3 Hyou, 4 object statuses, 5 Sankaku, 6 Hen, 7 summary tables, 8 WakuXml texts.
        Return String.Join(msSepBlock, {sSetting, sHyoHaba, sFileInfo, sHyoText, sEtcText, sSankaku, sHen, sHyoEtc, sWakuText, sWakuText})

    End Function

    ''' <summary>
    ''' Vertical tab, tab and form feed are used as separators. A stored text that contains one of
    ''' them splits into extra pieces on restore and moves every later field along.
    ''' </summary>
    Private msSepBlock As Char = Chr(&HB) '表ブロックの区切り文字
    Private msSepLine As Char = Chr(&H9) '先頭の文字を行数にする
    Private msSepPart As Char = Chr(&HC) '項目区切り

    ''' <summary>
    ''' Last snapshot text stored or restored; MakeUndoData compares against it to skip duplicates,
    ''' and Undo sets it to the restored text.
    ''' </summary>
    Private msBeforeUndoData As String = ""
    ''' <summary>
    ''' Same role for kind 1 form-state text, compared in MakeUndoDataChangeForm and set after a
    ''' kind 1 undo.
    ''' </summary>
    Private msBeforeUndoDataChangeForm As String = ""
    ''' <summary>
    ''' These per-block fields hold the matching part of the latest GetUndoData output and are
    ''' rewritten whenever that part differs.
    ''' </summary>
    Private msBeforeSetting As String = ""
    Private msBeforeHyoWidth As String = ""
    Private msBeforeFileInfo As String = ""
    Private msBeforeHyoText As String = ""
    Private msBeforeEtc As String = ""
    Private msBeforeSankaku As String = ""
    Private msBeforeHen As String = ""
    Private msBeforeHyouEtcText As String = ""
    Private msBeforeWakuText As String = ""

    ''' <summary>
    ''' Steps back one entry of whichever kind was recorded last, through the positive mode of
    ''' Undo(Integer).
    ''' </summary>
    Friend Sub Undo()
        On Error Resume Next
        'ワンポイント戻りする場合

        Call Undo(1)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Restores the newest kind 0 snapshot without removing it, which brings back the state of the
    ''' last recording point and drops changes made after it.
    ''' </summary>
    Friend Sub UndoLastPoint()
        On Error Resume Next
        Call Undo(0)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Restores the row MakeUndoDataTemp stored under the same negative id and removes it.
    ''' </summary>
    Friend Sub UndoDataTemp(nTempUndoMinusId As Integer)
        On Error Resume Next
        Call Undo(nTempUndoMinusId)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' nUndoMethod picks the mode: positive steps back one entry, zero reloads the newest snapshot,
    ''' negative reloads a temporary row by its id. The bytes are loaded, the connection closed, the
    ''' data applied by row kind, then the row nUndoId is deleted and the counter refreshed.
    ''' </summary>
    Friend Sub Undo(nUndoMethod As Integer)
        On Error Resume Next

        clsDbUndo.ConnectionOpen()

        Dim by() As Byte

        Dim nUndoId As Integer
        Dim nKind As Integer
        If nUndoMethod > 0 Then
            ' Takes the kind of the newest row, then the two newest rows of that kind with
            ' non-negative ids: the newer is the current state and is deleted, the older's data is
            ' applied. With kind 0 rows 4 and 5, snapshot 4 is loaded and row 5 removed. With a
            ' single row of that kind there is no earlier state and nothing happens; temporary
            ' negative ids are never picked.
            nKind = (clsDbUndo.ExecuteScalarInteger("SELECT UndoKind FROM Undo ORDER BY UndoId DESC LIMIT 1;"))
            Using Dt As DataTable = clsDbUndo.DataTable("SELECT * FROM Undo WHERE UndoId>=0 AND UndoKind=" & nKind.ToString & " ORDER BY UndoId DESC LIMIT 2;")
                If Dt.Rows.Count > 1 Then
                    nUndoId = ThatsNullInt(Dt.Rows(0).Item("UndoId"))
                    by = TryCast(Dt.Rows(1).Item("UndoData"), Byte())
                Else
                    'Undoするものがないのための終了
                    clsDbUndo.ConnectionClose()
                    Exit Sub
                End If
            End Using
        ElseIf nUndoMethod = 0 Then
            nKind = 0
            Using Dt As DataTable = clsDbUndo.DataTable("SELECT * FROM Undo WHERE UndoId>=0 AND UndoKind=" & nKind.ToString & " ORDER BY UndoId DESC LIMIT 1;")
                If Dt.Rows.Count = 1 Then
                    ' The delete below targets -9999 instead of the restored row, so the snapshot
                    ' stays and can be reloaded again; only a row stored under that same id would
                    ' be removed.
                    nUndoId = -9999
                    by = TryCast(Dt.Rows(0).Item("UndoData"), Byte())
                Else
                    'Undoするものがないのための終了
                    clsDbUndo.ConnectionClose()
                    Exit Sub
                End If
            End Using
        Else
            ' Any kind with exactly this id; nUndoMethod is an Integer, so the text put into the
            ' SQL is a plain number.
            Using Dt As DataTable = clsDbUndo.DataTable("SELECT * FROM Undo WHERE UndoId=" & nUndoMethod.ToString & ";")
                If Dt.Rows.Count = 1 Then
                    nUndoId = ThatsNullInt(Dt.Rows(0).Item("UndoId"))
                    nKind = ThatsNullInt(Dt.Rows(0).Item("UndoKind"))
                    by = TryCast(Dt.Rows(0).Item("UndoData"), Byte())
                Else
                    'Undoするものがないのための終了
                    clsDbUndo.ConnectionClose()
                    Exit Sub
                End If
            End Using
        End If

        clsDbUndo.ConnectionClose()

        Select Case nKind
            Case 0 ' データ再構成
                ' Inflates the kind 0 bytes one byte at a time into memSource until ReadByte
                ' returns -1 at the end of the stream.
                Dim memSource As New IO.MemoryStream

                Using memDestination As New IO.MemoryStream(by)
                    Using ds As New System.IO.Compression.DeflateStream(memDestination, System.IO.Compression.CompressionMode.Decompress, True)
                        Dim i As Integer
                        Do
                            i = ds.ReadByte()
                            If i = -1 Then Exit Do
                            memSource.WriteByte(CType(i, Byte))
                        Loop
                        ds.Close()
                    End Using
                    memDestination.Close()
                End Using

                memSource.Close()
                '上の圧縮データを解凍 UTF8→DeflateStream→UTF16
                memSource.Dispose()
                ' MemoryStream.ToArray still returns the written bytes after the stream is closed
                ' and disposed, so this gets the full inflated text.
                Dim sSource As String = System.Text.Encoding.UTF8.GetString(memSource.ToArray)

                LetUndoData(sSource)
                ' A MakeUndoData right after the undo, with no edit in between, then finds the
                ' same text and writes no new row.
                msBeforeUndoData = sSource
            Case 1 '　フォームshow
                '変更があった場合だけでいい
                Dim s As String = System.Text.Encoding.UTF8.GetString(by)

                Dim sAry() As String = s.Split(";"c)
                ' Keeps exactly two entries, so sAry(1) exists even when the text has no ";".
                ReDim Preserve sAry(1)
                ' The form is switched only when the recorded form differs from the current one;
                ' eInput and eNone both lead to the make form, ePreview to the preview form.
                If sAry(0) <> geShowForm.ToString Then
                    Select Case sAry(0)
                        Case genumTargetForm.eInput.ToString, genumTargetForm.eNone.ToString
                            frmPreview.ShowMakeForm()
                        Case genumTargetForm.ePreview.ToString
                            frmMake.ShowPreviewForm()
                    End Select
                End If

                If sAry(0) = genumTargetForm.ePreview.ToString Then
                    If sAry(1).ThatsNull.Length > 0 Then
                        ' While the mode is applied, the parameterless MakeUndoData and
                        ' MakeUndoDataChangeForm return at once, so anything reached from ShowForm
                        ' does not record the undo as a new step. Setting False afterwards also
                        ' ends any suppression a caller had set.
                        mbDontMake = True
                        frmPreviewOperate.ShowForm(CType(sAry(1).ThatsNullInt, FormPreviewOperate.genumShowMode))
                        mbDontMake = False
                    End If
                End If

                ' Keeps the next MakeUndoDataChangeForm from recording the restored form state
                ' again.
                msBeforeUndoDataChangeForm = s
        End Select
        ' Removes the entry just undone: the newer row in positive mode, the temp row in negative
        ' mode. Under On Error Resume Next this delete is still reached when a step above failed.
        clsDbUndo.Execute("DELETE FROM Undo WHERE UndoId = " & nUndoId.ToString & ";")

        Call SetUndoCounter()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Parses text from GetUndoData and writes each value back into the global state. Blocks go in
    ''' index order because block 0 resizes the arrays that blocks 1 to 8 index into. An empty block
    ''' is skipped and leaves that part of the state as it is; within a block, reading stops at the
    ''' first empty record, the one after the trailing msSepLine.
    ''' </summary>
    Private Sub LetUndoData(s As String)
        On Error Resume Next

        Dim sAry() As String = s.Split(msSepBlock)
        ' Pads or trims the block array to exactly nine entries, so indexes 0 to 8 always exist
        ' for the checks below.
        ReDim Preserve sAry(8)

        If sAry(0).ThatsNull.Length > 0 Then
            Dim sMycm() As String = sAry(0).ThatsNull.Split(msSepLine)
            ' Padding to 27 entries keeps every index read below valid even when the settings
            ' block holds fewer values.
            ReDim Preserve sMycm(26)
            sankakuCount(2) = sMycm(0).ThatsNullInt
            henCount(2) = sMycm(1).ThatsNullInt
            titleCount = sMycm(2).ThatsNullInt
            gePrintStatus = CByte(sMycm(3).ThatsNullInt)
            Hyouki = sMycm(4).ThatsNullInt
            sankakuGunCount = sMycm(5).ThatsNullInt
            previewInputScale = sMycm(6).ThatsNullNum
            previewViewScale = CSng(sMycm(7).ThatsNullNum)
            gnRoundPosLine = sMycm(8).ThatsNullInt
            gnRoundMethodLine = sMycm(9).ThatsNullInt
            gwLineWidth = CSng(sMycm(10).ThatsNullNum)
            gsSankakuNameKakko = sMycm(11).ThatsNull
            HyouKazu = sMycm(12).ThatsNullInt

            ' ReDim without Preserve discards the current HyouPos entries; block 1 then fills the
            ' new array from its records.
            ReDim HyouPos(sMycm(13).ThatsNullInt)
            RedimHyouClass(sMycm(14).ThatsNullInt, False)
            gnRoundPosArea = sMycm(15).ThatsNullInt
            gnRoundMethodArea = sMycm(16).ThatsNullInt
            gwLineWidthMM = sMycm(17).ThatsNullNum
            geSankakuBangouPrinter = CType(sMycm(18).ThatsNullInt, genumSankakuBangouDisplay)
            geHenPrinter = CType(sMycm(19).ThatsNullInt, genumHenDisplay)
            ' Used below to resize statusHyou to the stored count.
            Dim nStatusHyouCount As Integer = sMycm(20).ThatsNullInt
            currentHen = sMycm(21).ThatsNullInt
            gnEditSankakuGunIndex = sMycm(22).ThatsNullInt
            gsInitFontName = sMycm(23).ThatsNull
            geSankakuBangouScreen = CType(sMycm(24).ThatsNullInt, genumSankakuBangouDisplay)
            geHenScreen = CType(sMycm(25).ThatsNullInt, genumHenDisplay)
            gsSankakuNameKakkoScreen = sMycm(26).ThatsNull

            ' Resized with Preserve to the restored group count plus one, so with sankakuGunCount
            ' 3 the bound becomes 4; blocks 2, 5 and 6 fill entries within these bounds, and the
            ' header loops of blocks 5 and 6 run up to them.
            ReDim Preserve sankakuCount(sankakuGunCount + 1)
            ReDim Preserve henCount(sankakuGunCount + 1)
            ReDim Preserve sankakuFile(sankakuGunCount + 1)

            RedimObjectStatusClass(statusZumen, sankakuGunCount, False)
            RedimObjectStatusClass(statusHyou, nStatusHyouCount, False)

        End If

        If sAry(1).ThatsNull.Length > 0 Then
            Dim sMyc() As String = sAry(1).ThatsNull.Split(msSepLine)
            Dim nCount As Integer
            For nCount = 0 To sMyc.Length - 1
                If sMyc(nCount).Length = 0 Then Exit For
                Dim sMyc2() As String = sMyc(nCount).Split(msSepPart)

                ' Records carry their own index, so their order in the block does not matter; an
                ' index past the HyouPos size set in block 0 makes each assignment fail and be
                ' skipped.
                Dim nLine As Integer = sMyc2(0).ThatsNullInt
                HyouPos(nLine).Col1Left = sMyc2(1).ThatsNullNum
                HyouPos(nLine).Col1Text = sMyc2(2).ThatsNullNum
                HyouPos(nLine).Col2Left = sMyc2(3).ThatsNullNum
                HyouPos(nLine).Col2Text = sMyc2(4).ThatsNullNum
                HyouPos(nLine).Col3Left = sMyc2(5).ThatsNullNum
                HyouPos(nLine).Col3Text = sMyc2(6).ThatsNullNum
                HyouPos(nLine).Col4Left = sMyc2(7).ThatsNullNum
                HyouPos(nLine).Col4Text = sMyc2(8).ThatsNullNum
                HyouPos(nLine).Col5Left = sMyc2(9).ThatsNullNum
                HyouPos(nLine).Col5Text = sMyc2(10).ThatsNullNum
                HyouPos(nLine).Col6Left = sMyc2(11).ThatsNullNum
                HyouPos(nLine).Col6Text = sMyc2(12).ThatsNullNum
                HyouPos(nLine).TotalWidth = sMyc2(13).ThatsNullNum
                HyouPos(nLine).RowHeight = sMyc2(14).ThatsNullNum
            Next
        End If

        If sAry(2).ThatsNull.Length > 0 Then
            Dim sMyc() As String = sAry(2).ThatsNull.Split(msSepLine)
            Dim nCount As Integer
            For nCount = 0 To sMyc.Length - 1
                If sMyc(nCount).Length = 0 Then Exit For
                Dim sMyc2() As String = sMyc(nCount).Split(msSepPart)

                Dim nLine As Integer = sMyc2(0).ThatsNullInt
                sankakuFile(nLine).AutoFileName = sMyc2(1).ThatsNull
                sankakuFile(nLine).AutoFilePath = sMyc2(2).ThatsNull
                ' CByte raises for values outside 0 to 255; under On Error Resume Next that
                ' assignment is then skipped.
                sankakuFile(nLine).MensekiType = CByte(sMyc2(3).ThatsNullInt)
                sankakuFile(nLine).NowFileName = sMyc2(4).ThatsNull
                sankakuFile(nLine).NowFilePath = sMyc2(5).ThatsNull
            Next
        End If

        If sAry(3).ThatsNull.Length > 0 Then
            Dim sMyc() As String = sAry(3).ThatsNull.Split(msSepLine)
            Dim nCount As Integer
            For nCount = 0 To sMyc.Length - 1
                If sMyc(nCount).Length = 0 Then Exit For
                Dim sMyc2() As String = sMyc(nCount).Split(msSepPart)

                Dim nHyoKei As Integer = sMyc2(0).ThatsNullInt
                Dim nRow As Integer = sMyc2(1).ThatsNullInt
                ' A header record grows Hyou when the table index is past its bound, then sets
                ' Rows before the row records that follow it.
                If nRow = -1 Then
                    If UBound(Hyou) < nHyoKei Then
                        RedimHyouClass(nHyoKei, False)
                    End If
                    Hyou(nHyoKei).Rows = sMyc2(2).ThatsNullInt
                Else
                    Hyou(nHyoKei).Item(nRow).Num = sMyc2(2).ThatsNull
                    Hyou(nHyoKei).Item(nRow).A = sMyc2(3).ThatsNull
                    Hyou(nHyoKei).Item(nRow).B = sMyc2(4).ThatsNull
                    Hyou(nHyoKei).Item(nRow).C = sMyc2(5).ThatsNull
                    Hyou(nHyoKei).Item(nRow).Total = sMyc2(6).ThatsNull
                    Hyou(nHyoKei).Item(nRow).Outline = sMyc2(7).ThatsNull
                End If
            Next
        End If

        If sAry(4).ThatsNull.Length > 0 Then
            Dim sMyc() As String = sAry(4).ThatsNull.Split(msSepLine)
            Dim nCount As Integer
            Dim stemp1 As ClassObjectStatus
            For nCount = 0 To sMyc.Length - 1
                If sMyc(nCount).Length = 0 Then Exit For
                Dim sMyc2() As String = sMyc(nCount).Split(msSepPart)

                Dim nId As Integer = sMyc2(0).ThatsNullInt
                stemp1 = Nothing
                ' Routes a record by id, following the numbering in GetUndoData: 1 is
                ' statusZumen(1), 2 is statusHyou(1), 3 to 10 go to statusEtc(nId - 3), 11 to
                ' statusInput, then the 100, 200 and 300 bands. 105 goes to statusZumen(5) and 312
                ' to statusTitle(12); unknown ids leave stemp1 Nothing and the record is ignored.
                Select Case nId
                    Case 1
                        stemp1 = statusZumen(1)
                    Case 2
                        stemp1 = statusHyou(1)
                    Case 3 To 10
                        stemp1 = statusEtc(nId - 3)
                    Case 11
                        stemp1 = statusInput
                    Case 100 To 199
                        stemp1 = statusZumen(nId - 100)
                    Case 200 To 299
                        stemp1 = statusHyou(nId - 200)
                    Case 300 To 699
                        stemp1 = statusTitle(nId - 300)
                    Case Else
                        stemp1 = Nothing
                End Select

                ' ClassObjectStatus is compared with IsNot, so it is a reference type and stemp1
                ' is the array element itself; setting its properties changes the stored object.
                If stemp1 IsNot Nothing Then
                    With stemp1
                        .X = CSng(sMyc2(1).ThatsNullNum)
                        .Y = CSng(sMyc2(2).ThatsNullNum)
                        .Sonota = sMyc2(3).ThatsNull
                        ' Flags come back True only for the stored text 1, matching the "1"/"0"
                        ' written by GetUndoData.
                        .FontBold = (sMyc2(4).ThatsNullInt = 1)
                        .IroOuter = sMyc2(5).ThatsNullInt
                        .FontItalic = (sMyc2(6).ThatsNullInt = 1)
                        .FontName = sMyc2(7).ThatsNull
                        .FontSize = CSng(sMyc2(8).ThatsNullNum)
                        .FontStrikethrough = (sMyc2(9).ThatsNullInt = 1)
                        .FontUnderline = (sMyc2(10).ThatsNullInt = 1)
                        .FontColor = sMyc2(11).ThatsNullInt
                        .Angle = sMyc2(12).ThatsNullInt
                        .IroInner = sMyc2(13).ThatsNullInt
                        .IroStyle = sMyc2(14).ThatsNullInt
                        .HyoujiSettei = sMyc2(15).ThatsNullInt
                        .Tekiyo = sMyc2(16).ThatsNull
                        .Retusu = sMyc2(17).ThatsNullInt
                        .Menseki = sMyc2(18).ThatsNullNum
                        .FromNum = sMyc2(19).ThatsNullInt
                    End With
                End If
            Next
        End If

        '三角表
        If sAry(5).ThatsNull.Length > 0 Then
            Dim sMyc() As String = sAry(5).ThatsNull.Split(msSepLine)
            Dim nCount As Integer
            For nCount = 0 To sMyc.Length - 1
                If sMyc(nCount).Length = 0 Then Exit For
                Dim sMyc2() As String = sMyc(nCount).Split(msSepPart)

                Dim nLine As Integer = sMyc2(0).ThatsNullInt
                ' Header record: fields 1 onward go to sankakuCount(1) up to its current bound,
                ' which block 0 set to sankakuGunCount + 1.
                If nLine = -1 Then
                    Dim nCountKazu As Integer
                    For nCountKazu = 1 To UBound(sankakuCount)
                        sankakuCount(nCountKazu) = sMyc2(nCountKazu).ThatsNullInt
                    Next
                Else
                    ' SankakuRedim is called only when the stored index is past the current bound.
                    If nLine > UBound(Sankaku) Then
                        SankakuRedim(nLine)
                    End If
                    With Sankaku(nLine)
                        .Bangou0 = sMyc2(1).ThatsNull
                        .x1 = sMyc2(2).ThatsNullNum
                        .y1 = sMyc2(3).ThatsNullNum
                        .x2 = sMyc2(4).ThatsNullNum
                        .y2 = sMyc2(5).ThatsNullNum
                        .x3 = sMyc2(6).ThatsNullNum
                        .y3 = sMyc2(7).ThatsNullNum
                        .Comment1 = sMyc2(8).ThatsNull
                        .Comment2 = sMyc2(9).ThatsNull
                        .MotoHen = sMyc2(10).ThatsNullInt
                        .Zure1 = sMyc2(11).ThatsNullNum
                        .Zure2 = sMyc2(12).ThatsNullNum
                        .HyoujiSettei = sMyc2(13).ThatsNullInt
                        .Aka = sMyc2(14).ThatsNullNum
                        .Akak = sMyc2(15).ThatsNullNum
                        .Ao = sMyc2(16).ThatsNullNum
                        .Aok = sMyc2(17).ThatsNullNum
                        ' Assigns through the element's default indexed property, the counterpart
                        ' of how GetUndoData reads these four values.
                        Sankaku(nLine)(0) = CSng(sMyc2(18).ThatsNullNum)
                        .SLY(0) = CSng(sMyc2(19).ThatsNullNum)
                        Sankaku(nLine)(1) = CSng(sMyc2(20).ThatsNullNum)
                        .SLY(1) = CSng(sMyc2(21).ThatsNullNum)
                        Sankaku(nLine)(2) = CSng(sMyc2(22).ThatsNullNum)
                        .SLY(2) = CSng(sMyc2(23).ThatsNullNum)
                        Sankaku(nLine)(3) = CSng(sMyc2(24).ThatsNullNum)
                        .SLY(3) = CSng(sMyc2(25).ThatsNullNum)
                        .SMX(0) = CSng(sMyc2(26).ThatsNullNum)
                        .SMY(0) = CSng(sMyc2(27).ThatsNullNum)
                        .SMX(1) = CSng(sMyc2(28).ThatsNullNum)
                        .SMY(1) = CSng(sMyc2(29).ThatsNullNum)
                        .SMX(2) = CSng(sMyc2(30).ThatsNullNum)
                        .SMY(2) = CSng(sMyc2(31).ThatsNullNum)
                        .SMX(3) = CSng(sMyc2(32).ThatsNullNum)
                        .SMY(3) = CSng(sMyc2(33).ThatsNullNum)
                        .SLL(0) = CSng(sMyc2(34).ThatsNullNum)
                        .SLT(0) = CSng(sMyc2(35).ThatsNullNum)
                        .SLA(0) = CSng(sMyc2(36).ThatsNullNum)
                        .SLL(1) = CSng(sMyc2(37).ThatsNullNum)
                        .SLT(1) = CSng(sMyc2(38).ThatsNullNum)
                        .SLA(1) = CSng(sMyc2(39).ThatsNullNum)
                        .SLL(2) = CSng(sMyc2(40).ThatsNullNum)
                        .SLT(2) = CSng(sMyc2(41).ThatsNullNum)
                        .SLA(2) = CSng(sMyc2(42).ThatsNullNum)
                        .SLL(3) = CSng(sMyc2(43).ThatsNullNum)
                        .SLT(3) = CSng(sMyc2(44).ThatsNullNum)
                        .SLA(3) = CSng(sMyc2(45).ThatsNullNum)
                        .Bangou1 = sMyc2(46).ThatsNull
                        .Bangou2 = sMyc2(47).ThatsNull
                        .Bangou3 = sMyc2(48).ThatsNull
                    End With
                End If
            Next
        End If

        '辺
        If sAry(6).ThatsNull.Length > 0 Then
            Dim sMyc() As String = sAry(6).ThatsNull.Split(msSepLine)
            Dim nCount As Integer
            For nCount = 0 To sMyc.Length - 1
                If sMyc(nCount).Length = 0 Then Exit For
                Dim sMyc2() As String = sMyc(nCount).Split(msSepPart)

                Dim nLine As Integer = sMyc2(0).ThatsNullInt
                ' Header record: fields 1 onward go back to henCount(1) up to its bound, set in
                ' block 0.
                If nLine = -1 Then
                    Dim nCountKazu As Integer
                    For nCountKazu = 1 To UBound(henCount)
                        henCount(nCountKazu) = sMyc2(nCountKazu).ThatsNullInt
                    Next
                Else
                    ' Preserve keeps the values already in Hen when a higher index arrives.
                    If nLine > UBound(Hen) Then
                        ReDim Preserve Hen(nLine)
                    End If
                    With Hen(nLine)
                        .x1 = sMyc2(1).ThatsNullNum
                        .y1 = sMyc2(2).ThatsNullNum
                        .x2 = sMyc2(3).ThatsNullNum
                        .y2 = sMyc2(4).ThatsNullNum
                        .Pm = sMyc2(5).ThatsNullInt
                    End With
                End If
            Next
        End If

        '総括表の内容
        If sAry(7).ThatsNull.Length > 0 Then
            Dim sMyc() As String = sAry(7).ThatsNull.Split(msSepLine)
            Dim nCount As Integer
            For nCount = 0 To sMyc.Length - 1
                If sMyc(nCount).Length = 0 Then Exit For
                Dim sMyc2() As String = sMyc(nCount).Split(msSepPart)

                Dim nHyoLine As Integer = sMyc2(0).ThatsNullInt
                Dim nRow As Integer = sMyc2(1).ThatsNullInt
                ' 1 is HyouSoukatu and 2 is HyouKoujyo; other table numbers are ignored.
                Select Case nHyoLine
                    Case 1
                        If nRow = -1 Then
                            HyouSoukatu.Rows = sMyc2(2).ThatsNullInt
                        Else
                            HyouSoukatu.Item(nRow).Num = sMyc2(2).ThatsNull
                            HyouSoukatu.Item(nRow).A = sMyc2(3).ThatsNull
                            HyouSoukatu.Item(nRow).B = sMyc2(4).ThatsNull
                            HyouSoukatu.Item(nRow).C = sMyc2(5).ThatsNull
                            HyouSoukatu.Item(nRow).Total = sMyc2(6).ThatsNull
                            HyouSoukatu.Item(nRow).Outline = sMyc2(7).ThatsNull
                        End If
                    Case 2
                        If nRow = -1 Then
                            HyouKoujyo.Rows = sMyc2(2).ThatsNullInt
                        Else
                            HyouKoujyo.Item(nRow).Num = sMyc2(2).ThatsNull
                            HyouKoujyo.Item(nRow).A = sMyc2(3).ThatsNull
                            HyouKoujyo.Item(nRow).B = sMyc2(4).ThatsNull
                            HyouKoujyo.Item(nRow).C = sMyc2(5).ThatsNull
                            HyouKoujyo.Item(nRow).Total = sMyc2(6).ThatsNull
                            HyouKoujyo.Item(nRow).Outline = sMyc2(7).ThatsNull
                        End If
                End Select
            Next

        End If

        If sAry(8).ThatsNull.Length > 0 Then
            Dim sMyc() As String = sAry(8).ThatsNull.Split(msSepLine)
            Dim nCount As Integer
            For nCount = 0 To sMyc.Length - 1
                If sMyc(nCount).Length = 0 Then Exit For
                Dim sMyc2() As String = sMyc(nCount).Split(msSepPart)

                Dim nHyoLine As Integer = sMyc2(0).ThatsNullInt
                Dim nRow As Integer = sMyc2(1).ThatsNullInt
                ' The header with InputCount is skipped; texts go only into rows that already
                ' exist, so the restore never adds or removes WakuXml rows.
                If nRow = -1 Then
                Else
                    If nRow <= WakuXml.InputCount - 1 Then
                        WakuXml(nRow).text = sMyc2(2).ThatsNull
                    End If
                End If
            Next
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Deletes the row with the highest id, whatever its kind. There is no On Error Resume Next
    ''' here, so a database failure propagates to the caller.
    ''' </summary>
    Friend Sub DeleteUndodataLastOne()
        clsDbUndo.ConnectionOpen()

        '次のUndoIdがひとつ先のUndoId。それを一つずらして保存に戻す為に消す
        Dim nLastUndoId As Integer = clsDbUndo.ExecuteScalarInteger("SELECT MAX(UndoId) FROM Undo")
        clsDbUndo.Execute("DELETE FROM Undo WHERE UndoId = " & nLastUndoId.ToString & ";")
        clsDbUndo.ConnectionClose()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Empties the Undo table, releases DontMake and resets the two duplicate caches, so the next
    ''' recording writes a row even if the state did not change.
    ''' </summary>
    Friend Sub Clear()
        On Error Resume Next
        clsDbUndo.Execute("DELETE FROM Undo;")
        mbDontMake = False
        msBeforeUndoData = ""
        msBeforeUndoDataChangeForm = ""
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Lets callers stop recording around their own changes; it stays set until a caller clears it,
    ''' Clear runs, or Undo applies a preview mode.
    ''' </summary>
    Friend Property DontMake As Boolean
        Get
            Return mbDontMake
        End Get
        Set(value As Boolean)
            mbDontMake = value
        End Set
    End Property

    ''' <summary>
    ''' Only in staff mode; shows the highest UndoId on the preview form's label. Deleted ids are
    ''' not renumbered, so this is the maximum id, not a row count.
    ''' </summary>
    Private Sub SetUndoCounter()
        If gbStaffMode Then
            clsDbUndo.ConnectionOpen()
            frmPreviewOperate.lblUndoCount.Text = "UndoCount:" & clsDbUndo.ExecuteScalarInteger("SELECT MAX(UndoId) FROM Undo")
            clsDbUndo.ConnectionClose()
        End If
    End Sub

    ''' <summary>
    ''' Releases the connection, then deletes this instance's database file, pausing 100 ms before
    ''' and after. A delete that fails is ignored; the file keeps its LpUndo name, and a later
    ''' constructor deletes it when its search reaches that number.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If disposed Then Exit Sub
        If disposing Then
            'マネージ・リソースの解放処理をここに記述する
            clsDbUndo.ConnectionDispose()
            System.Threading.Thread.Sleep(100)
            If IO.File.Exists(msTargetPath) Then
                Try
                    IO.File.Delete(msTargetPath)
                Catch ex As Exception
                    Err.Clear()
                End Try
            End If
            System.Threading.Thread.Sleep(100)
        End If

        ' Marked disposed even when disposing is False, in which case nothing is released.
        disposed = True
    End Sub

    'オブジェクトのリソースを解放します。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Errors from Dispose(True), such as a failing ConnectionDispose, are cleared so disposal
        ' does not raise to the caller.
        On Error Resume Next
        Call Dispose(True)

        'ファイナライザーを呼び出さないようにする
        GC.SuppressFinalize(Me)

        If Err.Number <> 0 Then Err.Clear()
    End Sub
End Class
