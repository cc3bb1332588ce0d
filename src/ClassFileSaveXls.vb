' Exports the area tables to one Excel workbook through C1Excel. FileSave picks a folder and
' default name, lets the user confirm them in a save dialog, and deletes any existing file. It
' then fills the first sheet with the summary table and each per-unit table through
' SaveFileXlsHyou, saves, and offers to open the result with ExecuteFileActivateExcel.
' SaveFileXlsHyou writes values first, then styles them with ExcelItemStyleValue and
' ExcelSetBorder, which fall back to xlsStyleInit, so that style must exist before any table is
' written. Errors are mostly absorbed by On Error Resume Next, and FileSave returns the saved path
' or "".
Imports C1.C1Excel

Public Class ClassFileSaveXls

    ''' <summary>
    ''' Folder part of the target. The full path is always built as msFilePath &amp; msFileName with
    ''' no separator inserted, so this value has to end with one.
    ''' </summary>
    Private msFilePath As String = ""                           'ファイルパス
    Private msFileName As String = ""                           'ファイル名
    ''' <summary>
    ''' Added to default names and to dialog results that lack it, and matched against with
    ''' EndsWith.
    ''' </summary>
    Private msFileExtension As String = ".xls"                  'ファイル拡張子
    Private msInitPath As String = ""                           '初期保存場所

    Private xlsBook As C1XLBook
    ''' <summary>
    ''' Fallback style that the cell helpers clone when neither a cell nor its column has a style.
    ''' It is created per save from the current book and set to Nothing before that book is
    ''' disposed.
    ''' </summary>
    Private xlsStyleInit As XLStyle '初期スタイル

    ''' <summary>
    ''' Splits a full path into folder and name on set, and joins them again on get.
    ''' </summary>
    Friend Property FilePath() As String                        'ロードファイルパス（パス+ファイル名）
        Get
            Return msFilePath + msFileName
        End Get
        Set(ByVal Value As String)
            ' A null or malformed value raises an error that is skipped and then cleared, so the
            ' fields may keep their earlier values.
            On Error Resume Next
            If Value.Length > 0 Then
                msFilePath = AddYenMark(System.IO.Path.GetDirectoryName(Value))
                ' Example: "C:\data\plan.txt" gives folder "C:\data" through AddYenMark and name
                ' "plan.txt", and the next check rewrites the name to "plan.xls".
                msFileName = System.IO.Path.GetFileName(Value)

                '拡張子が違っていれば間違いを正す
                If Not UCase(msFileName).EndsWith(msFileExtension) Then msFileName = System.IO.Path.GetFileNameWithoutExtension(msFileName) & msFileExtension
            Else
                msFilePath = ""
                msFileName = ""
            End If
            If Err.Number Then Err.Clear()
        End Set
    End Property

    Friend Property InitPath() As String                        '初期保存場所
        Get
            Return msInitPath
        End Get
        Set(ByVal value As String)
            msInitPath = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the saved full path, or "" when the user cancels, the file is in use, or an error
    ''' occurs.
    ''' </summary>
    Friend Function FileSave() As String
        On Error Resume Next

        ' Folder fallback order: the stored folder, then InitPath if none is stored, then
        ' gsAppPath if the chosen folder does not exist on disk.
        If ThatsNull(msFilePath).Length = 0 Then
            msFilePath = msInitPath
        End If

        If System.IO.Directory.Exists(msFilePath) = False Then      'パスが存在しない場合
            msFilePath = gsAppPath
        End If

        ' A default name is chosen only when none is set. It is the loaded file's base name if
        ' there is one, otherwise the first unused "無題N.xls" in the target folder.
        If msFileName = "" Then
            '元ファイルが存在していれば読み込みファイルと同じく
            If sankakuFile(1).NowFileName.Length > 0 Then
                msFileName = System.IO.Path.GetFileNameWithoutExtension(sankakuFile(1).NowFileName)
            Else
                ' Example: if 無題1.xls and 無題2.xls exist, N counts 1, 2, 3 and the name becomes
                ' 無題3.xls. The loop ends at the first free number.
                Dim nCntNo As Integer = 0
                Do While msFileName = ""
                    nCntNo = nCntNo + 1
                    If System.IO.File.Exists(msFilePath & "無題" & nCntNo.ToString & msFileExtension) = False Then
                        msFileName = "無題" & nCntNo.ToString & msFileExtension
                    End If
                Loop
            End If
        End If

        Using saveFileDialog1 As New SaveFileDialog
            ' The overwrite prompt means the user has already agreed to replace an existing file
            ' before the delete further down runs.
            saveFileDialog1.OverwritePrompt = True      '既に、存在するファイル名を指定
            saveFileDialog1.ValidateNames = True        '正しくファイル名が入力されているかどうかをチェックする
            saveFileDialog1.Filter = "xls文書 (*.xls)|*.xls"
            saveFileDialog1.FilterIndex = 0
            saveFileDialog1.InitialDirectory = msFilePath
            saveFileDialog1.FileName = msFileName

            '［ファイルの種類］ボックスなどで選択した最初のサブディレクトリを復元する
            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                ' The dialog's choice replaces both folder and name, so a later save starts from
                ' this folder.
                msFilePath = AddYenMark(System.IO.Path.GetDirectoryName(ThatsNull(saveFileDialog1.FileName)))
                msFileName = System.IO.Path.GetFileName(ThatsNull(saveFileDialog1.FileName))

                '拡張子の確認
                If Not LCase(msFileName).EndsWith(msFileExtension) Then msFileName &= msFileExtension
            Else
                ' On cancel nothing on disk is touched.
                Return ""
            End If
        End Using

        ' If CheckUsedFile returns False for the chosen path, the save stops before the old file
        ' is deleted.
        If CheckUsedFile(msFilePath & msFileName) = False Then
            Return ""
        End If

        If System.IO.File.Exists(msFilePath & msFileName) Then
            System.IO.File.Delete(msFilePath & msFileName)
        End If

        Using xlsBook = New C1XLBook()
            'Bookの標準フォントの変更（この設定で全てのシートのフォントが適用される）
            'FontPointではなく、FontSizeを直接指定
            xlsBook.DefaultFont = New System.Drawing.Font("ＭＳ ゴシック", 10.5!)

            '初期スタイルの設定
            xlsStyleInit = New XLStyle(xlsBook)
            ' The font matches the book default, so cells restyled by the helpers keep the same
            ' font.
            xlsStyleInit.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!)

            With xlsBook.Sheets(0)
                .Name = "面積表"

                Dim nHyouIndex As Integer
                ' nHyouIndex is the number of per-unit tables. It is sankakuGunCount when HyouKazu
                ' is 0, otherwise HyouKazu - 1. Example: HyouKazu = 4 writes tables 1 to 3 and
                ' reads the summary's column count from statusHyou(4).
                If HyouKazu = 0 Then
                    nHyouIndex = sankakuGunCount
                Else
                    nHyouIndex = HyouKazu - 1
                End If

                '総括表を出力
                Dim lRow As Integer = 1
                SaveFileXlsHyou(xlsBook.Sheets(0), HyouSoukatu, statusHyou(nHyouIndex + 1).Retusu, lRow, -1)

                '単位別集計表を出力
                lRow = 1
                For I As Integer = 1 To nHyouIndex
                    SaveFileXlsHyou(xlsBook.Sheets(0), Hyou(I), statusHyou(I).Retusu, lRow, I)
                Next I
            End With

            'Excel保存
            xlsBook.Save(msFilePath & msFileName)

            '初期スタイルの解除（無いと落ちる！！！）
            xlsStyleInit = Nothing

            xlsBook.Dispose()
        End Using

        ' Err is never cleared inside FileSave, so any error raised since the start, including
        ' save failures, is reported here. Errors inside SaveFileXlsHyou are cleared there and do
        ' not reach this check.
        If Err.Number <> 0 Then
            Call ErrorShori("ClassFileSaveXls-FileSave")
            Return ""
        End If

        ' Asks whether to open the new file. The message also notes that the Excel file cannot be
        ' reopened by this application and reminds the user to save in the .he2 format as well.
        Dim nResult As Integer = MsgBox("処理が終了しました。" & vbCrLf &
                                        "作成したエクセルファイルを表示しますか？" & vbCrLf &
                                        vbCrLf &
                                        "保存した場所：" & vbCrLf &
                                        "　" & msFilePath & msFileName & vbCrLf &
                                        vbCrLf &
                                        "<メモ>" & vbCrLf &
                                        "　エクセル形式で保存したファイルを求積ランド３で開くことができません。" & vbCrLf &
                                        "　求積ランド形式（.he2）での保存も忘れずに行ってください。",
                                        MsgBoxStyle.YesNo, gsMessageboxTitle)
        If nResult = vbYes Then
            ExecuteFileActivateExcel(msFilePath & msFileName, False, ProcessWindowStyle.Maximized) '保存したファイルを表示
        End If

        ' This second check covers errors raised while opening the file.
        If Err.Number = 0 Then
            FileSave = msFilePath & msFileName
        Else
            Call ErrorShori("ClassFileSaveXls-FileSave")
            FileSave = ""
        End If

    End Function

    ''' <summary>
    ''' Writes one table at row lRow. HyouIndex -1 means the summary in columns 8–11 under a "総括表"
    ''' title. Any other index is a unit table in columns 1–6 under a title row holding the drawing
    ''' name from statusZumen. lRow is passed ByRef and left two rows below the table for the next
    ''' call.
    ''' </summary>
    Private Sub SaveFileXlsHyou(ByRef xlsSheet As XLSheet, HyouTarget As ClassHyou, Retusu As Integer,
                                ByRef lRow As Integer, HyouIndex As Integer)

        Dim lHyouStartRow As Integer
        Dim lHyouEndRow As Integer

        On Error Resume Next

        If HyouIndex = -1 Then
            xlsSheet(lRow, 8).Value = "総括表"
            lRow = lRow + 1
            ' The first table row is styled as the header and the rows below it as data.
            lHyouStartRow = lRow

            With HyouTarget
                For lJ As Integer = 0 To .Rows - 1
                    xlsSheet(lRow, 8).Value = ThatsNull(HyouTarget.Item(lJ).Num)
                    xlsSheet(lRow, 9).Value = ThatsNull(HyouTarget.Item(lJ).A)
                    xlsSheet(lRow, 10).Value = ThatsNull(HyouTarget.Item(lJ).Total)
                    xlsSheet(lRow, 11).Value = ThatsNull(HyouTarget.Item(lJ).Outline)

                    lRow = lRow + 1
                Next lJ
            End With

            lHyouEndRow = lRow - 1
            ' The table-level Total overwrites the total cell of the last row written.
            xlsSheet(lHyouEndRow, 10).Value = ThatsNull(HyouTarget.Total)

            '見出し部分のせってい
            ExcelItemStyleValue(xlsSheet, lHyouStartRow, 8, lHyouStartRow, 11, "AlignHorzCenter")        '中央揃え
            '数値部分のせってい
            ExcelItemStyleValue(xlsSheet, lHyouStartRow + 1, 8, lHyouEndRow, 8, "AlignHorzCenter")      '中央揃え:形状
            ExcelItemStyleValue(xlsSheet, lHyouStartRow + 1, 9, lHyouEndRow, 9, "AlignHorzLeft")        '左揃え:名称
            ExcelItemStyleValue(xlsSheet, lHyouStartRow + 1, 10, lHyouEndRow, 10, "AlignHorzRight")     '右揃え:面積
            ExcelItemStyleValue(xlsSheet, lHyouStartRow + 1, 11, lHyouEndRow, 11, "AlignHorzLeft")      '左揃え:外周
            '罫線のせってい
            ExcelSetBorder(xlsSheet, lHyouStartRow, 8, lHyouEndRow, 11, True, True, True, True, True, True)
        Else
            ' Unit tables also have B and C columns, which shifts Total and Outline to columns 5
            ' and 6.
            xlsSheet(lRow, 1).Value = "図面名称"
            xlsSheet(lRow, 2).Value = statusZumen(HyouIndex).Sonota

            lRow = lRow + 1
            lHyouStartRow = lRow

            With HyouTarget
                For lJ As Integer = 0 To .Rows - 1
                    xlsSheet(lRow, 1).Value = ThatsNull(HyouTarget.Item(lJ).Num)
                    xlsSheet(lRow, 2).Value = ThatsNull(HyouTarget.Item(lJ).A)
                    xlsSheet(lRow, 3).Value = ThatsNull(HyouTarget.Item(lJ).B)
                    xlsSheet(lRow, 4).Value = ThatsNull(HyouTarget.Item(lJ).C)
                    xlsSheet(lRow, 5).Value = ThatsNull(HyouTarget.Item(lJ).Total)
                    xlsSheet(lRow, 6).Value = ThatsNull(HyouTarget.Item(lJ).Outline)

                    lRow = lRow + 1
                Next lJ
            End With

            lHyouEndRow = lRow - 1
            xlsSheet(lHyouEndRow, 5).Value = ThatsNull(HyouTarget.Total)

            '見出し部分のせってい
            ExcelItemStyleValue(xlsSheet, lHyouStartRow, 1, lHyouStartRow, 6, "AlignHorzCenter")        '中央揃え
            '数値部分のせってい
            ExcelItemStyleValue(xlsSheet, lHyouStartRow + 1, 1, lHyouEndRow, 1, "AlignHorzCenter")      '中央揃え:形状
            ExcelItemStyleValue(xlsSheet, lHyouStartRow + 1, 2, lHyouEndRow, 5, "AlignHorzRight")       '右揃え:計算値
            ExcelItemStyleValue(xlsSheet, lHyouStartRow + 1, 6, lHyouEndRow, 6, "AlignHorzLeft")        '左揃え:備考
            '罫線のせってい
            ExcelSetBorder(xlsSheet, lHyouStartRow, 1, lHyouEndRow, 6, True, True, True, True, True, True)
        End If

        ' lRow already points one past the last row, so adding 2 leaves two blank rows. Example:
        ' title in row 1 and 3 table rows in rows 2–4 mean the next title goes in row 7.
        lRow = lRow + 2

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Opens the file through its shell association with the "Open" verb. It returns False if the
    ''' file is missing or the start fails. It then, either way, brings forward every process whose
    ''' main window title contains both "Excel" and the file name.
    ''' </summary>
    Friend Function ExecuteFileActivateExcel(ByVal sFileName As String,
                                    Optional ByVal bWaitForExit As Boolean = False,
                                    Optional ByVal eWindowStyle As System.Diagnostics.ProcessWindowStyle =
                                     ProcessWindowStyle.Normal) As Boolean
        'すでに動作しているエクセルであれば、最前面に表示
        Dim exp As New System.Diagnostics.Process
        Dim bRet As Boolean = True
        If System.IO.File.Exists(sFileName) = True Then
            Try
                '※「ProcessStartInfo」クラス
                exp.StartInfo.FileName = sFileName ' 実行するファイル名を設定
                exp.StartInfo.Verb = "Open" ' アクション オプションを設定。規定値と同じですが明示する場合
                exp.StartInfo.WindowStyle = eWindowStyle '起動パターン
                ' ※「ProcessStartInfo」クラス 以上

                ' アプリの起動
                exp.Start()
                ' Close releases this Process object's handle without ending the launched program.
                exp.Close()
            Catch
                bRet = False
            Finally
                exp.Dispose() ' 後処理
            End Try
        Else
            bRet = False
        End If

        Try
            Dim sAppName As String = "Excel"
            Dim sFileTitle As String = System.IO.Path.GetFileName(sFileName)

            ' すでに動作しているExcelに切り替え
            Dim pFor As System.Diagnostics.Process
            For Each pFor In System.Diagnostics.Process.GetProcesses
                ' Example: a window titled "plan.xls - Excel" matches when saving plan.xls.
                If pFor.MainWindowTitle.IndexOf(sAppName) > -1 AndAlso pFor.MainWindowTitle.IndexOf(sFileTitle) > -1 Then
                    AppActivate(pFor.Id)
                End If
            Next
        Finally
            Err.Clear()
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Applies one named setting to every cell in a rectangle. The corners are swapped into order
    ''' first, so (5,3)-(2,1) covers rows 2–5 and columns 1–3.
    ''' </summary>
    Private Sub ExcelItemStyleValue(ByRef xlsSheet As XLSheet, nRow1 As Integer, nCol1 As Integer, nRow2 As Integer, nCol2 As Integer, sType As String)
        Dim I As Integer
        Dim J As Integer
        Dim xlsSt As XLStyle

        On Error Resume Next

        If nRow1 > nRow2 Then
            I = nRow1
            nRow1 = nRow2
            nRow2 = I
        End If
        If nCol1 > nCol2 Then
            I = nCol1
            nCol1 = nCol2
            nCol2 = I
        End If

        For I = nRow1 To nRow2
            For J = nCol1 To nCol2
                ' Each cell's style is built from a clone of its own style, else its column's
                ' style, else xlsStyleInit. Only the one property named by sType is changed, so
                ' earlier alignment and border settings survive repeated calls.
                xlsSt = Nothing

                If xlsSheet(I, J).Style IsNot Nothing Then
                    xlsSt = xlsSheet(I, J).Style.Clone
                End If

                If xlsSt Is Nothing Then
                    If xlsSheet.Columns(J).Style IsNot Nothing Then
                        xlsSt = xlsSheet.Columns(J).Style.Clone
                    End If
                End If

                If xlsSt Is Nothing Then
                    xlsSt = xlsStyleInit.Clone
                End If

                ' An unrecognised sType leaves the copy unchanged, but it is still assigned back
                ' to the cell.
                Select Case sType
                    Case "AlignHorzCenter"
                        xlsSt.AlignHorz = XLAlignHorzEnum.Center    '中央有り
                    Case "AlignHorzGeneral"
                        xlsSt.AlignHorz = XLAlignHorzEnum.General   '標準
                    Case "AlignHorzLeft"
                        xlsSt.AlignHorz = XLAlignHorzEnum.Left      '左揃え
                    Case "AlignHorzRight"
                        xlsSt.AlignHorz = XLAlignHorzEnum.Right     '右揃え
                    Case "AlignVertBottom"
                        xlsSt.AlignVert = XLAlignVertEnum.Bottom    '下揃え
                    Case "AlignVertCenter"
                        xlsSt.AlignVert = XLAlignVertEnum.Center    '中央揃え
                    Case "AlignVertTop"
                        xlsSt.AlignVert = XLAlignVertEnum.Top       '上揃え
                    Case "ForamtDecimal"                        '小数点以下４桁まで
                        xlsSt.Format = "#,##0.####"
                    Case "ForamtInteger"                    '整数固定
                        xlsSt.Format = "#,##0"
                    Case "ForamtNothing"                        '標準
                        xlsSt.Format = ""
                    Case "ForamtText"                           '文字扱い
                        xlsSt.Format = "@"
                    Case "WordWrapTrue"
                        xlsSt.WordWrap = True
                    Case "WordWrapFalse"
                        xlsSt.WordWrap = False
                End Select
                xlsSheet(I, J).Style = xlsSt
            Next J
        Next I

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Column-level version of ExcelItemStyleValue, starting from the column style or xlsStyleInit.
    ''' It has no "ForamtNothing" case, so that value changes nothing.
    ''' </summary>
    Private Sub ExcelColsStyleValue(ByRef xlsSheet As XLSheet, nCol1 As Integer, nCol2 As Integer, sType As String)
        Dim I As Integer
        Dim xlsSt As XLStyle

        On Error Resume Next

        If nCol1 > nCol2 Then
            I = nCol1
            nCol1 = nCol2
            nCol2 = I
        End If

        For I = nCol1 To nCol2
            xlsSt = Nothing

            If xlsSheet.Columns(I).Style IsNot Nothing Then
                xlsSt = xlsSheet.Columns(I).Style.Clone
            Else
                xlsSt = xlsStyleInit.Clone
            End If

            Select Case sType
                Case "AlignHorzCenter"
                    xlsSt.AlignHorz = XLAlignHorzEnum.Center    '中央有り
                Case "AlignHorzGeneral"
                    xlsSt.AlignHorz = XLAlignHorzEnum.General   '標準
                Case "AlignHorzLeft"
                    xlsSt.AlignHorz = XLAlignHorzEnum.Left      '左揃え
                Case "AlignHorzRight"
                    xlsSt.AlignHorz = XLAlignHorzEnum.Right     '右揃え
                Case "AlignVertBottom"
                    xlsSt.AlignVert = XLAlignVertEnum.Bottom    '下揃え
                Case "AlignVertCenter"
                    xlsSt.AlignVert = XLAlignVertEnum.Center    '中央揃え
                Case "AlignVertTop"
                    xlsSt.AlignVert = XLAlignVertEnum.Top       '上揃え
                Case "ForamtDecimal"                        '小数点以下４桁まで
                    xlsSt.Format = "#,##0.####"
                Case "ForamtInteger"                    '整数固定
                    xlsSt.Format = "#,##0"
                Case "ForamtText"                           '文字扱い
                    xlsSt.Format = "@"
                Case "WordWrapTrue"
                    xlsSt.WordWrap = True
                Case "WordWrapFalse"
                    xlsSt.WordWrap = False
            End Select
            xlsSheet.Columns(I).Style = xlsSt
        Next I

        If Err.Number Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Sets hairline borders on a rectangle. The outer edges follow bLeft, bTop, bRight and
    ''' bBottom. Interior edges follow bInsideV and bInsideH, set on both cells that share the edge.
    ''' False flags leave existing borders as they are.
    ''' </summary>
    Private Sub ExcelSetBorder(ByRef xlsSheet As XLSheet, nRow1 As Integer, nCol1 As Integer, nRow2 As Integer, nCol2 As Integer, bLeft As Boolean, bTop As Boolean, bRight As Boolean, bBottom As Boolean, bInsideV As Boolean, bInsideH As Boolean)
        Dim I As Integer
        Dim J As Integer
        Dim xlsSt As XLStyle

        On Error Resume Next

        If nRow1 > nRow2 Then
            I = nRow1
            nRow1 = nRow2
            nRow2 = I
        End If
        If nCol1 > nCol2 Then
            I = nCol1
            nCol1 = nCol2
            nCol2 = I
        End If

        For I = nRow1 To nRow2
            For J = nCol1 To nCol2
                xlsSt = Nothing

                If xlsSheet(I, J).Style IsNot Nothing Then
                    xlsSt = xlsSheet(I, J).Style.Clone
                End If

                If xlsSt Is Nothing Then
                    If xlsSheet.Columns(J).Style IsNot Nothing Then
                        xlsSt = xlsSheet.Columns(J).Style.Clone
                    End If
                End If

                If xlsSt Is Nothing Then
                    xlsSt = xlsStyleInit.Clone
                End If

                ' Example: for rows 2–4, row 2's top follows bTop, row 4's bottom follows bBottom,
                ' and every other top and bottom edge follows bInsideH.
                If I = nRow1 Then
                    If bTop Then xlsSt.BorderTop = XLLineStyleEnum.Hair
                Else
                    If bInsideH Then xlsSt.BorderTop = XLLineStyleEnum.Hair
                End If

                If I = nRow2 Then
                    If bBottom Then xlsSt.BorderBottom = XLLineStyleEnum.Hair
                Else
                    If bInsideH Then xlsSt.BorderBottom = XLLineStyleEnum.Hair
                End If

                If J = nCol1 Then
                    If bLeft Then xlsSt.BorderLeft = XLLineStyleEnum.Hair
                Else
                    If bInsideV Then xlsSt.BorderLeft = XLLineStyleEnum.Hair
                End If

                If J = nCol2 Then
                    If bRight Then xlsSt.BorderRight = XLLineStyleEnum.Hair
                Else
                    If bInsideV Then xlsSt.BorderRight = XLLineStyleEnum.Hair
                End If

                xlsSheet(I, J).Style = xlsSt
            Next J
        Next I

        If Err.Number Then Err.Clear()
    End Sub

End Class
