' Loads drawing files into the module's global drawing state and converts older layouts. FileLoad
' resolves the path (with a dialog when none is given) and reads from a temporary copy. It gets
' the version from the first text line of .hel/.heh files, or from the Setting table of the
' SQLite-format file. It then hands the file to the Ver200 loaders, or to FileLoad2 for the
' 100–199 and header-file formats; FileLoad2 reads through file handle 1 and reloads H_H_File.heh
' through FileLoad when a reader flags a header failure. Non-child loads older than 200 then pass
' through FileCovertVer1To2, which rescales stored positions and picks page orientation and paper
' size. All three use On Error Resume Next, so failures show up only through Err.Number checks.
Option Strict Off
Option Explicit On
Imports C1.C1Excel

Imports System.Data.SQLite


Partial Module mdlSankaku





    'MRUリスト対応ファイルバージョン
    'Ver048からMRU対応するため

    'MRU対応の際の拡張子変更

    '2018.11.19 出力設定対応
    '指定パスの図面を読み込む
    '！QSは分割図面の追加読み込み用に使用する
    Friend Function FileLoad(ByVal sFullPath As String, ByVal bChildData As Boolean _
                      , ByVal bDontCheckEdited As Boolean, ByVal bAddFirst As Boolean) As Boolean
        ' Errors do not stop the load; each failing statement is skipped and the error is only
        ' examined at FileLoadEnd.
        On Error Resume Next

        Dim bNewFile As Boolean
        Dim bGunCountUp As Boolean
        Dim nFileVersion As Integer

        '追加読み込みの時
        If Not bDontCheckEdited AndAlso sankakuCount(2) > 0 AndAlso gbEdited Then
            'MsgBox置換 2020/11/10
            'Mono では Esc や閉じるボタンが Cancel を返すので、Yes のときだけ進む
            If MsgBox("編集中の図面を破棄して図面ファイルを開きます。よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, gsMessageboxTitle) <> MsgBoxResult.Yes Then Return False
        End If


        'Open dialog for get filename
        If sFullPath = "" Then
            ' With no path given the user picks a file; cancelling returns False before any
            ' drawing state is touched.
            Using openFileDlg As New OpenFileDialog()
                'フォルダを指定する (2018.11.16 あらかじめデータフォルダを作成しておく)
                Dim sPath As String = AddYenMark(GetXmlSettingStr(gsSettingPath, "File", "InitDir"))
                ' Falls back to the Data folder under the application path when the saved initial
                ' folder is blank or no longer exists, creating it so the dialog can open there.
                If sPath.Length = 0 OrElse Not IO.Directory.Exists(sPath) Then
                    sPath = gsAppPath & "Data"
                    If Not IO.Directory.Exists(sPath) Then IO.Directory.CreateDirectory(sPath)
                End If
                openFileDlg.InitialDirectory = sPath

                openFileDlg.Filter = "求積ランドファイル(*.he2;*.hel)|*.he2;*.hel" '2018.9.26 拡張子
                openFileDlg.Title = "開くファイルを選択してください"
                openFileDlg.CheckFileExists = True
                openFileDlg.CheckPathExists = True

                If openFileDlg.ShowDialog() = DialogResult.OK Then
                    sFullPath = openFileDlg.FileName
                Else
                    Return False
                End If

                openFileDlg.Dispose()

                '初期ディレクトリを記録する
                PutXmlSetting(gsSettingPath, "File", "InitDir", IO.Path.GetDirectoryName(sFullPath))

                frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)

            End Using
        Else
            ' A bare H_H_File.heh name, as FileLoad2 passes after a header failure, is resolved to
            ' the file in the application folder.
            If sFullPath = "H_H_File.heh" Then  '立木止め
                sFullPath = gsAppPath & "H_H_File.heh"
            End If
        End If

        ' sNewFullPath keeps the user's real path for the stored file name and title, while
        ' sFullPath is switched to a temporary copy below.
        Dim sNewFullPath = sFullPath
        If sFullPath = gsAppPath & "H_H_File.heh" = False Then
            ' Every file other than the header file is copied to ReadTemp plus its own extension
            ' in the application folder, replacing any earlier copy, and read from there; a .he2
            ' file is read as ReadTemp.he2.
            Dim sAppPath = gsAppPath & "ReadTemp" & IO.Path.GetExtension(sFullPath)
            If IO.File.Exists(sAppPath) Then IO.File.Delete(sAppPath)
            IO.File.Copy(sNewFullPath, sAppPath)

            sFullPath = sAppPath
        End If


        Dim FileVersion As String = ""

        ' nPrevEtcId stays 1, the first entry the selection query lists, unless the split-drawing
        ' dialog changes it.
        Dim nPrevEtcId As Integer = 1
        Dim dicGunList As New Dictionary(Of Integer, String)

        ' The extension decides how the version is read; any other extension leaves FileVersion
        ' empty, which ends in the not-a-file message below.
        Select Case LCase(IO.Path.GetExtension(sFullPath))  '2018.9.26 拡張子

            Case ".hel", ".heh"
                '旧形式なので仮で開いてバージョン取得
                FileOpen(1, sFullPath, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
                ' Text formats hold the version as the first Input field; handle 1 is closed at
                ' once and reopened by FileLoad2.
                Input(1, FileVersion) '1行目読込み
                FileClose(1)                    'ファイルクローズ

            Case gsFileExtension    '2018.9.26 拡張子
                '新形式はバージョン取得してから判断

                '新形式への変換はここだけにして、すぐ変換するのが理想ではある

                Dim db As New ClassHandleDatabase
                '読込み処理
                db.ConnectionPath = sFullPath
                ' The connection is opened under the name FileOpenCheck and closed under that same
                ' name on every exit from this branch.
                db.ConnectionOpen("FileOpenCheck")

                FileVersion = db.ExecuteScalarString("SELECT DataString FROM Setting WHERE SettingName='FileVersion';")

                '2021/03/12 追加処理・分割図面の追加読込みの時
                If bAddFirst Then

                    '2021.06.28 2つ以上の図面がある場合
                    Dim nSankakuGunCount As Integer = db.ExecuteScalarInteger("SELECT DataValue FROM Setting WHERE SettingName='SankakuGunCount'")
                    Dim nKoujyo As Integer = db.ExecuteScalarInteger("SELECT Col1 FROM HyoText WHERE HyoId=-2 AND HyoNumber=-1")
                    ' The selection dialog appears only when the file has more than one drawing
                    ' group or any deduction rows; otherwise the default group is loaded.
                    If nSankakuGunCount > 1 OrElse nKoujyo > 0 Then

                        '2021/03/17 図面名を選択するダイアログのために図面リストを作成する
                        Dim dt As DataTable = db.DataTable("SELECT EtcId,Sonota FROM ETC WHERE EtcId=1 OR (EtcId>=100 AND EtcId<=199)")
                        ' Lists entry 1 and entries 100–199 by EtcId with their Sonota text;
                        ' Dictionary.Add throws on a repeated key, and that error is skipped here.
                        For Each row As DataRow In dt.Rows
                            dicGunList.Add(ThatsNullInt(row("EtcId")), ThatsNull(row("Sonota")))
                        Next

                        ' Key -2 is an extra entry that lets the user import only the deduction
                        ' rows.
                        If nKoujyo > 0 Then dicGunList.Add(-2, "（控除項目：" & nKoujyo & "行）")

                        '2021/03/17
                        Using fdlgSelectGun As New FormDialogLoadSelectGun
                            fdlgSelectGun.dicGunList = dicGunList
                            fdlgSelectGun.ShowDialog(frmMain)
                            If fdlgSelectGun.DialogResult = DialogResult.OK Then
                                nPrevEtcId = fdlgSelectGun.SelectedEtcId
                                ' Choosing the deduction entry loads just those rows and returns
                                ' False, so no drawing group is added or counted.
                                If nPrevEtcId = -2 Then
                                    '2021/06/28
                                    FileLoadKoujyoOnly(db)
                                    db.ConnectionClose("FileOpenCheck", True)
                                    db.ConnectionDispose()
                                    Return False
                                End If
                            ElseIf fdlgSelectGun.DialogResult = DialogResult.Cancel Then
                                ' Cancel returns False; any other dialog result falls through and
                                ' loads with the current nPrevEtcId.
                                db.ConnectionClose("FileOpenCheck", True)
                                db.ConnectionDispose()
                                Return False
                            End If
                        End Using

                    End If
                End If

                db.ConnectionClose("FileOpenCheck", True)
                db.ConnectionDispose()

        End Select

        ' Versions match on their first seven characters and the number is the last three; a
        ' trailing 105 gives 105 and goes to FileLoad2, while 200 or more goes to the Ver200
        ' loaders.
        If Strings.Left(FileVersion, 7) = Strings.Left(gsFileVersion, 7) Then
            nFileVersion = ThatsNullInt(Strings.Right(FileVersion, 3))    '現在のFileVersionを取得

            '一応値チェック 新しすぎるバージョンの図面だったら読み込めない
            If nFileVersion > ThatsNullInt(Strings.Right(gsFileVersion, 3)) Then
                'MsgBox置換 2020/11/10
                MsgBox("このファイルは新しいバージョンで書かれているため、読み込めません。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                ' Jumping here skips FileLoad = True, so the function returns False.
                GoTo FileLoadEnd
            End If

            '図面の初期化は判別式ではなく別途、その直前でしておく
            If sankakuGunCount = 0 Then InitAll() : bNewFile = True
            sankakuGunCount += 1
            ' Records the increment so FileLoadEnd can undo it if an error follows.
            bGunCountUp = True
            ' Grows sankakuFile so the slot after the current drawing exists.
            If sankakuFile.Length - 1 < sankakuGunCount + 1 Then ReDim Preserve sankakuFile(sankakuGunCount + 1)


            ' Only a first load resets counters to a single group and clears undo history; an
            ' added drawing keeps what is already loaded.
            If bNewFile Then
                sankakuCount(2) = 0 : henCount(2) = 0 : titleCount = 0 : sankakuGunCount = 1
                HyouSet(2)
                clsUndo.Clear()
            End If

            ' Stores the real path, not the ReadTemp copy, so titles and saves refer to the user's
            ' file.
            sankakuFile(sankakuGunCount).NowFilePath = AddYenMark(IO.Path.GetDirectoryName(sNewFullPath))
            sankakuFile(sankakuGunCount).NowFileName = IO.Path.GetFileName(sNewFullPath)

            'Version200専用形式
            If nFileVersion >= 200 Then
                If bNewFile Then
                    FileLoadVer200(sFullPath)
                Else
                    ' When adding to an existing drawing, only the group chosen by nPrevEtcId is
                    ' loaded.
                    FileLoadVer200OnlyOne(sFullPath, False, nPrevEtcId)
                End If

                'Version100形式
            ElseIf nFileVersion >= 100 Then
                ' For a first load of a 100-format file, the title, text widths, frame list and
                ' the W99 title setting are reset before reading.
                If bNewFile Then
                    frmMain.SetTitle()  '図面が空ならセットする
                    ClearTextWidthData()
                    WakuXml.Clear(True)
                    PutXmlSetting(gsAppPath & "HeronZukei.xml", "W99", "TITLE", "")
                    frmPreviewOperate.gbResetWakuList = True
                End If

                If Not FileLoad2(sFullPath, nFileVersion) Then GoTo FileLoadEnd
            End If

            '合わせて以下も行う
            If bNewFile Then
                '図面名は既にある？
                sankakuFile(1).NowFilePath = AddYenMark(IO.Path.GetDirectoryName(sNewFullPath))
                sankakuFile(1).NowFileName = IO.Path.GetFileName(sNewFullPath)
                frmMain.SetTitle()   '2018.11.16 追加読込みの時にリセットされるのを防止

            Else
                '作成中図面の図面名がない場合、ここで設定しておく 2018.10.09
                '新しい作成中図面の時に作成中図面名がない場合はNowFileNameからとる

                'Ver200用に取得関数をプロパティメソッドに
                If ThatsNull(statusZumen(sankakuGunCount).Sonota).Length = 0 Then
                    ' An added drawing without a name takes its file name without extension, so
                    ' plan.he2 gives plan.
                    statusZumen(sankakuGunCount).Sonota = IO.Path.GetFileNameWithoutExtension(sankakuFile(sankakuGunCount).NowFileName)
                End If

            End If

            '立木止めの時
        ElseIf FileVersion = "Helon_Header_File" AndAlso Not bChildData Then


            ' The header file goes through FileLoad2's 32766 branch and is then treated as version
            ' 100, so the table reset and conversion below also apply.
            If Not FileLoad2(sFullPath, 32766) Then GoTo FileLoadEnd

            ClearTextWidthData()
            WakuXml.Clear(True)
            PutXmlSetting(gsAppPath & "HeronZukei.xml", "W99", "TITLE", "")
            frmPreviewOperate.gbResetWakuList = True

            nFileVersion = 100

        Else
            ' A failed check on the header file itself, outside a child load, shows no message.
            If bChildData OrElse sNewFullPath <> gsAppPath & "H_H_File.heh" Then
                'MsgBox置換 2020/11/10
                MsgBox("求積ランドのファイルではありません。確認してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            End If
            GoTo FileLoadEnd
        End If

        If geAddSankaku = genumAddSankaku.ePointMode Then geAddSankaku = genumAddSankaku.eLineMode

        ' Reached only after a loader ran; every earlier exit leaves the result False.
        FileLoad = True

        'HyouKazu (2006/08/20)
        If nFileVersion < 102 Then
            ' Formats before 102 carry no table count, so the table count and column count are
            ' cleared.
            HyouKazu = 0
            statusHyou(1).Retusu = 0    '2011/10/20
        End If

        '2018.10.10 「ID_GENGOU」の"rv"を訂正（"S"→"R"）
        If nFileVersion < 200 Then

            If Not bChildData Then
                ' Child loads keep their stored positions; other loads are rescaled and have their
                ' page settings recalculated.
                FileCovertVer1To2()
            End If

            ' An added split drawing has its current group position scaled by the factor
            ' FileCovertVer1To2 uses, but without the printable-area offset; a group whose
            ' HyoujiSettei bit 1 is clear gets IroStyle 1.
            If bAddFirst Then
                Dim buhinCoeff As Double = 0.06666666666666667 * gwConvertPixelToMm
                statusZumen(sankakuGunCount).X = statusZumen(sankakuGunCount).X * buhinCoeff
                statusZumen(sankakuGunCount).Y = statusZumen(sankakuGunCount).Y * buhinCoeff
                If (statusZumen(sankakuGunCount).HyoujiSettei And &H1S) = 0S Then statusZumen(sankakuGunCount).IroStyle = 1S       '2019/09/26
            End If

        End If

        '2017/12/19 
        If HyouPos(1).RowHeight > 10 Then HyouPos(1).RowHeight = 1.5D

        '三角のテキストを設定
        currentHen = henCount(gnEditSankakuGunIndex)
        ' Triangle names and their label positions are rebuilt from the loaded data before the
        ' tables are laid out with HyouKazu.
        TriangleNameTuke()
        TriangleNameItiAll()
        HyouSet(HyouKazu)

        ' Auto zoom is switched on and copied to the operation form's checkbox when that form
        ' exists.
        gbInoutTriangleAutoZoom = True
        If Not frmMakeOperate Is Nothing Then
            frmMakeOperate.chkAutoZoom.Checked = gbInoutTriangleAutoZoom
        End If

        'Draw
        viewScale = 0
        CheckMaxPoint(0)
        frmMake.RefreshForm()

FileLoadEnd:
        ' Any error recorded during the load closes handle 1, in case a read left it open, rolls
        ' back the count and is reported with the version string that was read.
        If Err.Number Then
            FileClose(1)
            ' Undoes the increment of the drawing count, if it was made, but never below 0.
            If bGunCountUp Then sankakuGunCount -= 1
            If sankakuGunCount < 0 Then sankakuGunCount = 0
            frmMain.SetTitle()
            ErrorShori("FileVersion : " & FileVersion)
        End If

    End Function


    '2018.11.20 出力設定対応
    '図面の読込み処理は重複しているので関数ごとまとめる
    Friend Function FileLoad2(ByVal sFullPath As String, ByVal nFileVersion As Integer) As Boolean
        ' Errors are skipped while reading; a failed reader is handled below, and Err is cleared
        ' before returning.
        On Error Resume Next

        ' Starts True; the readers for 100 and 101, and any version from 106 to 199, which has no
        ' reader, never change it.
        FileLoad2 = True

        ' Set by the 102–105 readers; when True the failure is recovered by reloading the header
        ' file.
        Dim bHerFailure As Boolean   'H_H_File.heh読込み失敗判別用

        Select Case nFileVersion

            'Version100形式
            Case 100 To 199
                ' The 0.9375 font size correction is applied only while loading the first drawing
                ' group.
                If sankakuGunCount = 1 Then SetFontSizeHosei(0.9375)    '2012/08/24 100形式の時、はじめだけフォントを設定する

                FileOpen(1, sFullPath, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

                Dim FileVersion As String = ""
                ' The version line is read and discarded so the reader starts at the data after
                ' it.
                Input(1, FileVersion) '1行目読込み

                Select Case nFileVersion
                    Case 100 : FileLoadVer100()
                    Case 101 : FileLoadVer101()
                    Case 102 : FileLoad2 = FileLoadVer102(bHerFailure)
                    Case 103 : FileLoad2 = FileLoadVer103(bHerFailure)
                    Case 104 : FileLoad2 = FileLoadVer104(bHerFailure)
                    '2018.12.15 SLANTENDを追加
                    Case 105 : FileLoad2 = FileLoadVer105(bHerFailure)
                End Select

                FileClose(1)

            ' 32766 is the code FileLoad passes for the header file.
            Case 32766  '立木止めで起動の時
                FileOpen(1, sFullPath, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

                Dim FileVersion As String = ""

                Input(1, FileVersion) '1行目読込み

                FileLoadHeaderFile()
                FileClose(1)

            Case Else
                ' An unsupported version fails here, but because bHerFailure is False it is turned
                ' back into True below after the arrays are reset.
                FileLoad2 = False

        End Select

        ' On failure the arrays are shrunk to their base sizes and True is returned, unless a
        ' header failure was flagged; only that case returns False, after FileLoad reloads
        ' H_H_File.heh without the edit prompt.
        If Not FileLoad2 Then

            If Err.Number Then ErrorShori("mdlSankaku-FileLoad2FileVersion : " & nFileVersion)

            FileClose(1)    'MsgBoxのループになるので

            If bHerFailure Then
                FileLoad("H_H_File.heh", False, True, False)
            Else
                ReDim Preserve sankakuCount(2), henCount(2)
                RedimObjectStatusClass(statusTitle, titleCount, False)
                RedimObjectStatusClass(statusHyou, 1, False)
                RedimObjectStatusClass(statusZumen, 1, False)
                FileLoad2 = True
            End If

        End If

        If Err.Number Then Err.Clear()

    End Function


    '2020.11.30 Version100形式
    'A4版に印刷できるサイズに変換
    Private Sub FileCovertVer1To2()
        ' Errors are skipped, so a failing statement (for example a printer setting) leaves its
        ' value unchanged and the rest still runs.
        On Error Resume Next

        ' Each stored X and Y is multiplied by this factor and shifted by the printable-area
        ' margin converted to millimetres; with a 5 mm left margin, an X becomes X × factor + 5.
        Dim buhinCoeff As Double = 0.06666666666666667 * gwConvertPixelToMm

        '印刷設定基本サイズ・ページオフセット対応 2009/04/21
        Dim pdxPointFromDevMm As Single = frmPreview.prnSetup.PageSettings.PrintableArea.Left * gwConvertInchToMm
        Dim pdyPointFromDevMm As Single = frmPreview.prnSetup.PageSettings.PrintableArea.Top * gwConvertInchToMm

        'タイトル部
        For i As Integer = 0 To statusTitle.Count - 1
            statusTitle(i).X = statusTitle(i).X * buhinCoeff + pdxPointFromDevMm
            statusTitle(i).Y = statusTitle(i).Y * buhinCoeff + pdyPointFromDevMm
        Next

        '表部
        For j As Integer = 0 To statusHyou.Count - 1
            statusHyou(j).X = statusHyou(j).X * buhinCoeff + pdxPointFromDevMm
            statusHyou(j).Y = statusHyou(j).Y * buhinCoeff + pdyPointFromDevMm
        Next

        '図面部
        For k As Integer = 0 To statusZumen.Count - 1
            statusZumen(k).X = statusZumen(k).X * buhinCoeff + pdxPointFromDevMm
            statusZumen(k).Y = statusZumen(k).Y * buhinCoeff + pdyPointFromDevMm
            ' Groups whose HyoujiSettei bit 1 is clear get IroStyle 1.
            If (statusZumen(k).HyoujiSettei And &H1S) = 0S Then statusZumen(k).IroStyle = 1S        '2019/09/26
        Next

        'その他
        For i As Integer = 0 To statusEtc.Count - 1
            statusEtc(i).X = statusEtc(i).X * buhinCoeff + pdxPointFromDevMm
            statusEtc(i).Y = statusEtc(i).Y * buhinCoeff + pdyPointFromDevMm
        Next

        '回転の時
        If statusEtc(1).Angle <> 0 Then statusEtc(1).Angle = 360 - statusEtc(1).Angle
        ' The first two Etc items have their rotation direction reversed: 30 becomes 330 and 0
        ' stays 0.
        If statusEtc(2).Angle <> 0 Then statusEtc(2).Angle = 360 - statusEtc(2).Angle

        'プレビュー設定サイズ設定
        previewInputScale = Round(previewViewScale / gwConvertTwipToMm * 1000, 2)

        '↑ここまで

        'PageSize
        Dim maxPointX As Single
        Dim maxPointY As Single

        ' maxPointX and maxPointY start at 0 and grow only over the item types whose flag is set
        ' in gePrintStatus; with only the table flag set, only table positions count.
        If (gePrintStatus And PD_COLLATE) = PD_COLLATE Then
            'Set maxpoint only OddPage
            If maxPointX < statusEtc(4).X Then maxPointX = statusEtc(4).X
            If maxPointY < statusEtc(4).Y Then maxPointY = statusEtc(4).Y
        End If

        If (gePrintStatus And PD_PRINTSETUP) = PD_PRINTSETUP Then
            'Set Title
            For m As Integer = 0 To statusTitle.Count - 1
                If maxPointX < statusTitle(m).X Then maxPointX = statusTitle(m).X
                If maxPointY < statusTitle(m).Y Then maxPointY = statusTitle(m).Y
            Next

        End If

        If (gePrintStatus And gnPrintStatusHyou) = gnPrintStatusHyou Then '0x02  'PO_TABLE
            'Set Hyou
            For m As Integer = 0 To statusHyou.Count - 1
                If maxPointX < statusHyou(m).X Then maxPointX = statusHyou(m).X
                If maxPointY < statusHyou(m).Y Then maxPointY = statusHyou(m).Y
            Next

        End If

        If (gePrintStatus And gnPrintStatusZumen) = gnPrintStatusZumen Then '0x01  'PO_ZUKEI
            'Set Zumen
            For m As Integer = 0 To statusZumen.Count - 1
                If maxPointX < statusZumen(m).X Then maxPointX = statusZumen(m).X
                If maxPointY < statusZumen(m).Y Then maxPointY = statusZumen(m).Y
            Next

            ' Edge endpoints are scanned from index 0 to henCount(sankakuGunCount + 1) inclusive.
            For i As Integer = 0 To henCount(sankakuGunCount + 1)
                If maxPointX < CSng(Hen(i).x1) Then maxPointX = CSng(Hen(i).x1)
                If maxPointY < CSng(Hen(i).y1) Then maxPointY = CSng(Hen(i).y1)
                If maxPointX < CSng(Hen(i).x2) Then maxPointX = CSng(Hen(i).x2)
                If maxPointY < CSng(Hen(i).y2) Then maxPointY = CSng(Hen(i).y2)
            Next
        End If

        If (gePrintStatus And gnPrintStatusScale) = gnPrintStatusScale Then   'PO_ETC
            If maxPointX < statusEtc(1).X Then maxPointX = statusEtc(1).X
            If maxPointY < statusEtc(1).Y Then maxPointY = statusEtc(1).Y
        End If

        Dim Tmp As Single

        'print was set,
        If maxPointX > maxPointY Then
            ' Landscape when the extent is wider than tall; the swap keeps maxPointX as the short
            ' side so it is always compared with the paper width.
            frmPreview.prnSetup.PageSettings.Landscape = True
            'swap-----
            Tmp = maxPointX
            maxPointX = maxPointY
            maxPointY = Tmp
            '----'
        Else
            frmPreview.prnSetup.PageSettings.Landscape = False
        End If

        'find minimum pages,
        Dim targetPaperSize As Printing.PaperSize = Nothing

        ' Names run from largest to smallest and every fitting match overwrites targetPaperSize,
        ' so the last fitting size is kept; a too-small match ends the scan for that name. A 180 ×
        ' 250 mm extent fits A4 (210 × 297) and B5 (182 × 257) but not A5 (148 × 210), giving B5.
        Dim sizes As String() = {"A1", "B2", "A2", "B3", "A3", "B4", "A4", "B5", "A5"}
        For i As Integer = 0 To sizes.Length - 1

            For Each size As Printing.PaperSize In frmPreview.prnSetup.PrinterSettings.PaperSizes

                ' A paper matches when its name contains the size name; its width and height are
                ' converted through gwConvertInchToMm before comparing.
                If size.PaperName.IndexOf(sizes(i)) > -1 Then
                    If size.Width * gwConvertInchToMm < maxPointX OrElse size.Height * gwConvertInchToMm < maxPointY Then
                        Exit For
                    End If
                    targetPaperSize = size
                End If
            Next

        Next

        ' When no listed size fits, the current paper size is kept.
        If targetPaperSize IsNot Nothing Then frmPreview.prnSetup.PageSettings.PaperSize = targetPaperSize

        frmPreview.ResetLocationWakuInit()  '2018.11.20 ResetLocationWakuInit追加

        If Err.Number Then Err.Clear()

    End Sub

End Module
