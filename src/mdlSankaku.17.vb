' Helpers for the triangle-area drawing module: one finds the extents of the current triangle
' group's edges after rotating them by an angle, and others map a printer status code to a byte,
' start the updater and end the program, and check that a save target is writable. The rest fill
' combo boxes and select their items by stored value or text, and declare value structures whose
' Clone copies each field into a caller's variable, plus the enums these use. CheckMaxPoint reads
' the shared Hen, henCount and gnEditSankakuGunIndex and writes its results to the module-level
' pointXMin, pointXMax, pointYMin and pointYMax.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Partial Module mdlSankaku



    '変数の宣言----------------------------------------------------
    '最大最小座標計算変数

    '''---------------------------------------------
    ''' <summary>
    '''     座標のＭａｘまたはＭｉｎを返す関数 </summary>
    ''' <param name="Ang">
    '''     角度   </param>
    '''---------------------------------------------
    Friend Sub CheckMaxPoint(ByVal Ang As Single)

        ' Any error, such as a group index outside henCount or Hen, is skipped, so the four
        ' extents can keep values from an earlier call.
        On Error Resume Next

        Dim cosT As Double
        Dim sinT As Double
        Dim i As Integer
        ' Ang is divided by wDegToRad before Cos and Sin, so the unit Ang must be in depends on
        ' that divisor. At Ang = 0, cosT = 1 and sinT = 0, so the X extents are plain x values and
        ' the Y extents plain y values.
        cosT = Math.Cos(Ang / wDegToRad)
        sinT = Math.Sin(Ang / wDegToRad)

        '上記で求めた数値をX上にプロットした際に一番端のデータを採用する。
        pointXMin = Hen(henCount(gnEditSankakuGunIndex - 1) + 1).x1 * cosT + Hen(henCount(gnEditSankakuGunIndex - 1) + 1).y1 * sinT
        ' The start point of the group's first edge seeds both min and max, so the comparisons in
        ' the loop always have a real point to compare against. henCount holds a cumulative last
        ' edge index per group, so group g runs from henCount(g-1)+1 to henCount(g).
        pointXMax = pointXMin
        ' The Y coordinate in the rotated frame is y·cos − x·sin, while the X coordinate on the
        ' line above is x·cos + y·sin.
        pointYMin = Hen(henCount(gnEditSankakuGunIndex - 1) + 1).y1 * cosT - Hen(henCount(gnEditSankakuGunIndex - 1) + 1).x1 * sinT
        pointYMax = pointYMin

        ' If henCount(g) is below the first index, the loop does not run and the extents stay at
        ' the seed point.
        For i = henCount(gnEditSankakuGunIndex - 1) + 1 To henCount(gnEditSankakuGunIndex)
            If Hen(i).x1 * cosT + Hen(i).y1 * sinT < pointXMin Then pointXMin = Hen(i).x1 * cosT + Hen(i).y1 * sinT  ' 最小値の場合
            If Hen(i).x1 * cosT + Hen(i).y1 * sinT > pointXMax Then pointXMax = Hen(i).x1 * cosT + Hen(i).y1 * sinT  ' 最大値の場合
            If Hen(i).y1 * cosT - Hen(i).x1 * sinT < pointYMin Then pointYMin = Hen(i).y1 * cosT - Hen(i).x1 * sinT  ' 最小値の場合
            If Hen(i).y1 * cosT - Hen(i).x1 * sinT > pointYMax Then pointYMax = Hen(i).y1 * cosT - Hen(i).x1 * sinT  ' 最大値の場合

            ' End points are tested as well as start points, so the extents cover both endpoints
            ' of every edge in the group.
            If Hen(i).x2 * cosT + Hen(i).y2 * sinT < pointXMin Then pointXMin = Hen(i).x2 * cosT + Hen(i).y2 * sinT  ' 最小値の場合
            If Hen(i).x2 * cosT + Hen(i).y2 * sinT > pointXMax Then pointXMax = Hen(i).x2 * cosT + Hen(i).y2 * sinT  ' 最大値の場合
            If Hen(i).y2 * cosT - Hen(i).x2 * sinT < pointYMin Then pointYMin = Hen(i).y2 * cosT - Hen(i).x2 * sinT  ' 最小値の場合
            If Hen(i).y2 * cosT - Hen(i).x2 * sinT > pointYMax Then pointYMax = Hen(i).y2 * cosT - Hen(i).x2 * sinT  ' 最大値の場合
        Next i

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Function ConvertPrintStatus(ByVal n As Integer) As Byte
        On Error Resume Next

        ' &HDF is the result whenever n is not below PD_RETURNDC. It also stays the result when
        ' CByte fails for a negative or too-large n, because the error is skipped.
        ConvertPrintStatus = &HDF
        If n < PD_RETURNDC Then
            ConvertPrintStatus = CByte(n)
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Function

    Private Sub ExecuteUpdate()
        Dim strUpdateExeFile As String
        Dim strLpkl3 As String

        On Error Resume Next

        ' The list file is deleted before the updater starts, and a missing file is ignored by the
        ' error handling.
        System.IO.File.Delete(gsAppPath + "Update\update.lst")
        FormSplash.Visible = False
        strUpdateExeFile = ""
        strLpkl3 = ""

        ' The current command line is saved to the shared XML settings under the common
        ' application data folder, where the updater can read it back.
        strLpkl3 = AddYenMark(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)) & "VelmeMex\LpKL2000.xml"
        Call PutXmlSetting(strLpkl3, "KL2017", "Command", Command())
        strUpdateExeFile = gsAppPath + "Update\LpUpKl3.exe"
        ' LpUpKl3.exe is preferred, and LpUpdateKl3.exe is used only when the first file is
        ' absent. No check is made that the second file exists.
        If System.IO.File.Exists(strUpdateExeFile) = False Then
            strUpdateExeFile = gsAppPath + "Update\LpUpdateKl3.exe"
        End If
        ' End follows the launch and stops the whole program, so the Err check after it is never
        ' reached.
        Call ExecuteFile(strUpdateExeFile, False, ProcessWindowStyle.Normal)
        End
        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Friend Function CheckUsedFile(ByVal sPath As String) As Boolean
        On Error Resume Next

        Dim nFileNum As Integer
        Dim nResponse As Integer

        ' The result starts as True, so a file that opens at once or after a successful retry
        ' returns True.
        CheckUsedFile = True

        Err.Clear()
        nFileNum = FreeFile()
        ' Opening for Output creates the file or empties it, then closes it at once. Only whether
        ' an error was raised is used.
        FileOpen(nFileNum, sPath, OpenMode.Output)
        FileClose(nFileNum)

        If Err.Number <> 0 Then
            '上書きしようとしているファイルが使用中だった場合の処理
            Err.Clear()
            ' The loop repeats while the retry still fails. OK reopens the file. Cancel clears
            ' Err, so the loop ends with a False result.
            Do
                nResponse = MsgBox("保存先のファイルが使用中で保存できません。" & vbCrLf & _
                                    "使用中のファイルを閉じてから「OK」ボタンをクリックしてください。" & vbCrLf & vbCrLf & _
                                    "保存処理を中止する場合は「キャンセル」ボタンをクリックします。", _
                    MsgBoxStyle.OkCancel, gsMessageboxTitle)

                Select Case nResponse
                    Case MsgBoxResult.Ok
                        '再チェック
                        Err.Clear()
                        nFileNum = FreeFile()
                        FileOpen(nFileNum, sPath, OpenMode.Output)
                        FileClose(nFileNum)

                    Case MsgBoxResult.Cancel
                        '処理を中止する場合
                        MsgBox("ファイル出力を中止します。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                        ' False tells the caller to stop the save. The user has already been told
                        ' by the message above.
                        CheckUsedFile = False
                        Err.Clear()
                End Select
            Loop While Err.Number <> 0
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Function

    Friend Sub InitConboZumenName(ByRef cboZumenName As System.Windows.Forms.ComboBox)
        On Error Resume Next

        cboZumenName.Items.Clear()
        ' Each item carries an enum value as ItemData, and the list order differs from the enum
        ' numbers (eNumericMaru is 8 but second). Selection must therefore go through
        ' SetClassConboIndex and GetClassConboItemData, not by index.
        cboZumenName.Items.Add(New ClassComboBoxItem("数字（1・2・3）", genumSankakuBangouDisplay.eNumeric))
        cboZumenName.Items.Add(New ClassComboBoxItem("数字（①・②・③）", genumSankakuBangouDisplay.eNumericMaru))
        cboZumenName.Items.Add(New ClassComboBoxItem("英字（A・B・C）", genumSankakuBangouDisplay.eEngUpper))
        cboZumenName.Items.Add(New ClassComboBoxItem("英字（a・b・c）", genumSankakuBangouDisplay.eEngLower))
        cboZumenName.Items.Add(New ClassComboBoxItem("ひらがな（あ・い・う）", genumSankakuBangouDisplay.eHiragana))
        cboZumenName.Items.Add(New ClassComboBoxItem("カタカナ（ｱ・ｲ・ｳ）", genumSankakuBangouDisplay.eKatakana))
        cboZumenName.Items.Add(New ClassComboBoxItem("ひらがな（い・ろ・は）", genumSankakuBangouDisplay.eIrohaHiragana))
        cboZumenName.Items.Add(New ClassComboBoxItem("カタカナ（ｲ・ﾛ・ﾊ）", genumSankakuBangouDisplay.eIrohaKatakana))
        cboZumenName.Items.Add(New ClassComboBoxItem("なし", genumSankakuBangouDisplay.eNone))

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Friend Sub SetClassConboIndex(ByRef cbo As System.Windows.Forms.ComboBox, ByVal nItemData As Integer)
        On Error Resume Next

        Dim i As Integer

        For i = 0 To cbo.Items.Count - 1
            If ThatsNullInt(CType(cbo.Items.Item(i), ClassComboBoxItem).ItemData) = nItemData Then
                cbo.SelectedIndex = i
                Exit For
            End If
        Next i

        ' A loop that finds no match leaves i equal to Items.Count, which triggers the fallback to
        ' the first item. On an empty list that assignment fails and the error is skipped.
        If i > cbo.Items.Count - 1 Then
            cbo.SelectedIndex = 0
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Friend Function GetClassConboItemData(ByRef cbo As System.Windows.Forms.ComboBox) As Integer
        On Error Resume Next

        ' With no selection the result is 0, the same value as eNumeric, so a caller cannot tell
        ' the two apart.
        GetClassConboItemData = 0
        If Not (cbo.SelectedIndex < 0) Then
            GetClassConboItemData = CType(cbo.Items.Item(cbo.SelectedIndex), ClassComboBoxItem).ItemData
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Function

    Friend Sub SetComboFontNameIndex(ByRef cbo As System.Windows.Forms.ComboBox, ByVal sFontName As String)
        On Error Resume Next

        Dim i As Integer

        For i = 0 To cbo.Items.Count - 1
            If ThatsNull(cbo.Items.Item(i)) = sFontName Then
                cbo.SelectedIndex = i
                Exit For
            End If
        Next i

        ' If the font name is not found, the last item is chosen. An empty list sets −1, which
        ' clears the selection.
        If i > cbo.Items.Count - 1 Then
            cbo.SelectedIndex = cbo.Items.Count - 1
        End If
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Public Structure gstructureInputValue
        Public Aka As Decimal
        Public Akak As Decimal
        Public Ao As Decimal
        Public Aok As Decimal
        Public Comment1 As String
        Public Comment2 As String

        ''' <summary>
        ''' Clone writes every field into target, which is passed by reference. The source is left
        ''' unchanged.
        ''' </summary>
        Friend Sub Clone(ByRef target As gstructureInputValue)
            On Error Resume Next

            target.Aka = Aka
            target.Akak = Akak
            target.Ao = Ao
            target.Aok = Aok
            target.Comment1 = Comment1
            target.Comment2 = Comment2
            If Err.Number <> 0 Then Err.Clear()
        End Sub

        Friend Sub Clear()
            On Error Resume Next

            Aka = 0
            Akak = 0
            Ao = 0
            Aok = 0
            Comment1 = ""
            Comment2 = ""
            If Err.Number <> 0 Then Err.Clear()
        End Sub
    End Structure

    ''' <summary>
    ''' One edge from (x1, y1) to (x2, y2). CheckMaxPoint reads these endpoints for the current
    ''' group.
    ''' </summary>
    Friend Structure gstructureHen
        Public x1 As Decimal
        Public x2 As Decimal
        Public y1 As Decimal
        Public y2 As Decimal
        Public Pm As Integer

        Friend Sub Clone(ByRef target As gstructureHen)
            On Error Resume Next

            target.x1 = x1
            target.x2 = x2
            target.y1 = y1
            target.y2 = y2
            target.Pm = Pm
            If Err.Number <> 0 Then Err.Clear()
        End Sub
    End Structure

    Friend Structure FileStructure
        Public NowFileName As String
        Public NowFilePath As String
        Public AutoFileName As String
        Public AutoFilePath As String
        Public MensekiType As Integer

        Friend Sub Clone(ByRef target As FileStructure)
            On Error Resume Next

            target.NowFileName = NowFileName
            target.NowFilePath = NowFilePath
            target.AutoFileName = AutoFileName
            target.AutoFilePath = AutoFilePath
            target.MensekiType = MensekiType
            If Err.Number <> 0 Then Err.Clear()
        End Sub
    End Structure

    Friend Structure gstructureSimpleFigure
        Public index As Integer
        Public x1 As Double
        Public x2 As Double
        Public y1 As Double
        Public y2 As Double

        Friend Sub Clone(ByRef target As gstructureSimpleFigure)
            On Error Resume Next

            target.index = index
            target.x1 = x1
            target.x2 = x2
            target.y1 = y1
            target.y2 = y2
            If Err.Number <> 0 Then Err.Clear()
        End Sub
    End Structure

    Friend Structure gstructureSoukatuHyouPos
        Public Col1Left As Decimal
        Public Col1Text As Decimal
        Public Col2Left As Decimal
        Public Col2Text As Decimal
        Public Col3Left As Decimal
        Public Col3Text As Decimal
        Public Col4Left As Decimal
        Public Col4Text As Decimal
        Public Col5Left As Decimal
        Public Col5Text As Decimal
        Public Col6Left As Decimal
        Public Col6Text As Decimal
        Public TotalWidth As Decimal
        Public RowHeight As Decimal

        Friend Sub Clone(ByRef target As gstructureSoukatuHyouPos)
            On Error Resume Next

            target.Col1Left = Col1Left
            target.Col1Text = Col1Text
            target.Col2Left = Col2Left
            target.Col2Text = Col2Text
            target.Col3Left = Col3Left
            target.Col3Text = Col3Text
            target.Col4Left = Col4Left
            target.Col4Text = Col4Text
            target.Col5Left = Col5Left
            target.Col5Text = Col5Text
            target.Col6Left = Col6Left
            target.Col6Text = Col6Text
            target.TotalWidth = TotalWidth
            target.RowHeight = RowHeight
            If Err.Number <> 0 Then Err.Clear()
        End Sub
    End Structure

    Friend Enum genumAddSankaku As Integer
        eLineMode = 0
        ePointMode = 1
    End Enum

    Friend Enum genumHenDisplay As Integer
        eEng = 0
        eNumber = 1
        eNone = 2
    End Enum

    Friend Enum genumProgMode As Integer
        eNormal = 0
        eMakeDoc = 5
        eMakeDemo = 6
    End Enum

    Friend Enum genumSankakuBangouDisplay As Integer
        ''' <summary>
        ''' The numbers are what gets stored as ItemData, so they must stay fixed even though
        ''' eNumericMaru is out of sequence.
        ''' </summary>
        eNothing = -1
        eNumeric = 0
        eNumericMaru = 8
        eEngUpper = 1
        eEngLower = 2
        eHiragana = 3
        eKatakana = 4
        eIrohaHiragana = 5
        eIrohaKatakana = 6
        eNone = 7
    End Enum

    Friend Enum genumSelectObjectKind As Integer
        eNone = 0
        eEtc = 1
        eHyou = 2
        eTitle = 3
        eZumen = 4
        eAllHyou = 5
        eAllTitle = 6
        eAllZumen = 7
        eSankakuMoji = 8
    End Enum

    Friend Enum genumSoukatuObjectKind As Integer
        eSankaku = 0
        eSimple = 1
        eOther = 2
        eTotal = 3
        eNone = 4
    End Enum

    Friend Enum genumStatusEtc As Integer
        eScale = 1
        eHoui = 2
        eWaku1 = 3
        eWaku2 = 4
        eEnd = 5
    End Enum

    ''' <summary>
    ''' Names the output target being drawn to, such as the input screen, preview, printer or PDF.
    ''' </summary>
    Friend Enum genumTargetForm As Integer
        eNone = 0
        eInput = 1
        ePreview = 2
        ePrinter = 3
        ePdf = 4
        eElse = 5
    End Enum

    'sankakuCount の添字：図面１の末尾（三角形があれば１以上）
    Friend Enum enumSankakuCountParts As Integer
        eTotalCount = 2
    End Enum

    '印刷対象のビット（gnPrintStatusZumen と同じ）
    Friend Enum genumPrintStatus As Integer
        ePrintSankaku = 1
    End Enum

    'DrawPicHyou の Mode ビット：1 見出し、2 明細、4 合計、8 枠のみ、16 総括表
    Friend Enum genumPrintHyouMode As Integer
        ePrintTotal = 4
        ePrintMidasi = &H10
    End Enum

End Module
