' Writes the current drawing out as an ASCII DXF file. FileSave settles a directory and file name
' from FilePath, InitPath, the loaded drawing's name or a numbered default, confirms them through
' a save dialog, and opens one Shift_JIS StreamWriter. That writer then passes through the section
' writers in the fixed order header, tables, blocks and entities, and finally the EOF marker. The
' entity writer checks the gePrintStatus bit mask and calls one writer per enabled part; each part
' maps page positions by previewInputScale, flips y against the page height and emits geometry
' through SaveFileDxfLine and SaveFileDxfText. All drawing data comes from shared globals that
' must be filled before FileSave runs, while the class itself only keeps the directory, file name
' and initial path between calls.
Option Strict Off
Option Explicit On
Imports C1.C1Excel
Imports System.IO
Imports System.Text
Imports System.Drawing
Public Class ClassFileSaveDxf
    ''' <summary>
    ''' 保存するファイルのパス+ファイル名
    ''' </summary>
    Private msFilePath As String = ""
    ''' <summary>
    ''' The file name is held apart from msFilePath. The two are concatenated directly whenever a
    ''' full path is needed, so msFilePath is always stored exactly as AddYenMark returns it.
    ''' </summary>
    Private msFileName As String = ""
    ''' <summary>
    ''' この帳票の拡張子
    ''' </summary>
    ''' <remarks></remarks>
    Private msFileExtension As String = ".dxf"

    ''' <summary>
    ''' 初期化パス
    ''' </summary>
    ''' <remarks></remarks>
    Private msInitPath As String = ""

    ''' <summary>
    ''' 保存するファイルの場所
    ''' </summary>
    Friend Property FilePath() As String
        Get
            ' Joins the two parts as they are. When nothing has been set, both are empty and the
            ' result is an empty string.
            Return msFilePath & msFileName
        End Get
        Set(ByVal Value As String)
            ' An empty value clears both parts, so the next FileSave falls back to InitPath and
            ' builds a default name.
            If Value.Length > 0 Then
                msFilePath = AddYenMark(System.IO.Path.GetDirectoryName(Value))
                msFileName = System.IO.Path.GetFileName(Value)
                ' The name is upper-cased before it is compared with the lower-case extension, so
                ' the check never matches and the name is always rebuilt from its base. For
                ' example, "plan.txt" and "plan.DXF" both become "plan.dxf".
                If msFileName.ToUpper.EndsWith(msFileExtension) = False Then
                    msFileName = System.IO.Path.GetFileNameWithoutExtension(msFileName) & msFileExtension
                End If
            Else
                msFilePath = ""
                msFileName = ""
            End If
        End Set
    End Property
    ''' <summary>
    '''「最後に開いた場所」を保存
    ''' </summary>
    Friend Property InitPath() As String
        Get
            Return msInitPath
        End Get
        Set(ByVal Value As String)
            Me.msInitPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the full path that was written, or an empty string when the dialog is cancelled or
    ''' Err is set at the end. Because of On Error Resume Next, an error in a statement here, or in
    ''' a section writer that has no handler of its own, continues at the next statement. The file
    ''' may then be only partly written, and the outcome is known only from Err.Number.
    ''' </summary>
    Friend Function FileSave() As String

        'ファイルを走査する値
        Dim npFileNameCount As Integer

        'エラーが発生しても、無視
        On Error Resume Next

        ' A previously chosen directory wins over InitPath. The existence check that follows
        ' applies to whichever was picked, falling back to gsAppPath if that directory is gone.
        If ThatsNull(Me.msFilePath).Length = 0 Then
            '初期値を設定
            Me.msFilePath = msInitPath
        End If
        If Directory.Exists(msFilePath) = False Then
            msFilePath = gsAppPath
        End If

        'ファイル名の初期値
        If Me.msFileName = "" Then
            '図面のファイル名から、ファイル名の初期値を設定する
            If sankakuFile(1).NowFileName.Length > 0 Then
                ' Takes the loaded drawing's name without its extension. The extension is added
                ' only after the dialog returns.
                msFileName = System.IO.Path.GetFileNameWithoutExtension(sankakuFile(1).NowFileName)
            Else
                ' When no drawing name exists, the counter is tried from 1 upward until no file
                ' with that numbered name exists in msFilePath. For example, if numbers 1 and 2
                ' are taken, the name becomes the prefix followed by 3 and ".dxf".
                Do While msFileName = ""
                    npFileNameCount += 1
                    If System.IO.File.Exists(msFilePath & "無題" & npFileNameCount.ToString & msFileExtension) = False Then
                        msFileName = "無題" & npFileNameCount.ToString & msFileExtension
                    End If
                Loop
            End If
        End If

        '保存するファイルを選択する
        Using scd As New System.Windows.Forms.SaveFileDialog
            scd.OverwritePrompt = True
            scd.ValidateNames = True '使用可能なファイル名かを保証する
            ' There is a single filter, so whatever FilterIndex is set to, the dialog can only
            ' offer this one file type.
            scd.Filter = "DXF文書 (*.dxf)|*.dxf"
            scd.FilterIndex = 0
            scd.InitialDirectory = msFilePath
            scd.FileName = msFileName
            ' Only an OK result replaces the stored directory and name. Any other result leaves
            ' them as they were before this call.
            If scd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                msFilePath = AddYenMark(System.IO.Path.GetDirectoryName(ThatsNull(scd.FileName)))
                msFileName = System.IO.Path.GetFileName(ThatsNull(scd.FileName))
                ' Here the comparison is made in lower case, so "plan" becomes "plan.dxf" while
                ' "plan.DXF" is kept as typed.
                If msFileName.ToLower.EndsWith(Me.msFileExtension) = False Then
                    msFileName += msFileExtension
                End If
            Else
                ' On cancel, no file is opened or written.
                FileSave = ""
                Exit Function
            End If
        End Using

        ' The False argument truncates an existing file instead of appending to it. Shift_JIS is
        ' the byte encoding for every string written, including the Japanese line type description
        ' and any label or title text. The sections must follow in this order: header, tables,
        ' blocks, entities.
        Using swDxf As New StreamWriter(msFilePath & msFileName, False, Encoding.GetEncoding("shift_jis"))
            '開始処理
            SaveFileDxfHeader(swDxf)
            SaveFileDxfTable(swDxf)
            SaveFileDxfBlock(swDxf)
            SaveFileDxfEntity(swDxf)
            ' A group code 0 with the value EOF closes the file, and DXF readers stop reading
            ' here.
            swDxf.Write("  0" & vbCrLf)
            swDxf.Write("EOF" & vbCrLf)
            '終了処理
            swDxf.Close()
        End Using

        'エラーチェック
        If Err.Number = 0 Then
            ' Returns the same concatenation the FilePath getter produces, so callers can pass it
            ' straight back to FilePath.
            Return msFilePath & msFileName
        Else
            ' The failure is reported through the shared error routine, and the empty return tells
            ' the caller that nothing usable was saved.
            ErrorShori("ClassFileSaveDxf-FileSave")
            Return ""
        End If
    End Function

    ''' <summary>
    ''' ファイルのヘッダーを保存
    ''' </summary>
    ''' <param name="sw">対象ファイル</param>
    Private Sub SaveFileDxfHeader(ByRef sw As StreamWriter)

        ' Each DXF item is written as a pair of lines: a group code, then its value, each ending
        ' in CR LF. Code 0 with SECTION and code 2 with the section name open the header section.
        sw.Write("  0" & vbCrLf)
        sw.Write("SECTION" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        sw.Write("HEADER" & vbCrLf)

        sw.Write("  9" & vbCrLf)
        ' Header variables are introduced by group code 9 followed by the variable name.
        sw.Write("$ACADVER" & vbCrLf)
        sw.Write("  1" & vbCrLf)
        sw.Write("AC1009" & vbCrLf) 'R12

        sw.Write("  9" & vbCrLf)
        ' The insertion base is the origin (0, 0, 0), which is the same origin the entity writers
        ' measure their flipped coordinates from.
        sw.Write("$INSBASE" & vbCrLf)
        sw.Write(" 10" & vbCrLf)
        sw.Write("0" & vbCrLf)
        sw.Write(" 20" & vbCrLf)
        sw.Write("0" & vbCrLf)
        sw.Write(" 30" & vbCrLf)
        sw.Write("0" & vbCrLf)

        sw.Write("  9" & vbCrLf)
        ' Together with $EXTMAX, the minimum extent at 0,0 declares a drawing extent covering the
        ' whole scaled page in the entities' coordinate system.
        sw.Write("$EXTMIN" & vbCrLf)
        sw.Write(" 10" & vbCrLf)
        sw.Write("0" & vbCrLf)
        sw.Write(" 20" & vbCrLf)
        sw.Write("0" & vbCrLf)

        sw.Write("  9" & vbCrLf)
        sw.Write("$EXTMAX" & vbCrLf)
        sw.Write(" 10" & vbCrLf)
        ' PaperSize is in hundredths of an inch; x takes the page's width and y its height in
        ' its orientation. "/ 1000 * 1000" leaves the value unchanged, so the extent is paper
        ' size × gwConvertInchToMm × preview scale, the same product the entity writers use for
        ' the page height.
        sw.Write((IIf(frmPreview.prnSetup.PageSettings.Landscape, frmPreview.prnSetup.PageSettings.PaperSize.Height, frmPreview.prnSetup.PageSettings.PaperSize.Width) * gwConvertInchToMm * CDbl(previewInputScale) / 1000 * 1000).ToString & vbCrLf)
        sw.Write(" 20" & vbCrLf)
        ' The y extent takes the other side of the paper. For a landscape page with PaperSize 827
        ' by 1169, x uses 1169 and y uses 827, each multiplied by gwConvertInchToMm and the
        ' preview scale.
        sw.Write((IIf(frmPreview.prnSetup.PageSettings.Landscape, frmPreview.prnSetup.PageSettings.PaperSize.Width, frmPreview.prnSetup.PageSettings.PaperSize.Height) * gwConvertInchToMm * CDbl(previewInputScale) / 1000 * 1000).ToString & vbCrLf)

        sw.Write("  9" & vbCrLf)
        sw.Write("$LIMMIN" & vbCrLf)
        sw.Write(" 10" & vbCrLf)
        sw.Write("0" & vbCrLf)
        sw.Write(" 20" & vbCrLf)
        sw.Write("0" & vbCrLf)

        sw.Write("  9" & vbCrLf)
        sw.Write("$LIMMAX" & vbCrLf)
        sw.Write(" 10" & vbCrLf)
        ' Unlike the extents, the limits ignore both orientation and previewInputScale. The x
        ' limit always comes from PaperSize.Height and the y limit from PaperSize.Width, each
        ' multiplied by gwConvertInchToMm and by 1000.
        sw.Write((frmPreview.prnSetup.PageSettings.PaperSize.Height * gwConvertInchToMm * 1000).ToString & vbCrLf)    'A3横  'A4 緯（m）
        sw.Write(" 20" & vbCrLf)
        sw.Write((frmPreview.prnSetup.PageSettings.PaperSize.Width * gwConvertInchToMm * 1000).ToString & vbCrLf)   'A3横  'A4 経（m）

        sw.Write("  9" & vbCrLf)
        ' A global line type scale of 1 leaves line type patterns at their defined size.
        sw.Write("$LTSCALE" & vbCrLf)
        sw.Write("  40" & vbCrLf)
        sw.Write("1" & vbCrLf)

        ' Each section is closed by code 0 with ENDSEC before the next SECTION may start.
        sw.Write("  0" & vbCrLf)
        sw.Write("ENDSEC" & vbCrLf)

    End Sub
    ''' <summary>
    ''' テーブルを作成する
    ''' </summary>
    ''' <param name="sw"></param>
    ''' <remarks></remarks>
    Private Sub SaveFileDxfTable(ByRef sw As StreamWriter)

        ' Declares the symbol tables that entities refer to by name: line types, text styles and
        ' layers.
        sw.Write("  0" & vbCrLf)
        sw.Write("SECTION" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        sw.Write("TABLES" & vbCrLf)

        ' A TABLE record carries the table name under code 2 and the entry count field under code
        ' 70, followed by its entries and an ENDTAB.
        sw.Write("  0" & vbCrLf)
        sw.Write("TABLE" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        sw.Write("LTYPE" & vbCrLf)
        sw.Write("  70" & vbCrLf)
        sw.Write("    9" & vbCrLf)
        sw.Write("  0" & vbCrLf)
        sw.Write("LTYPE" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        ' CONTINUOUS is the line type name that every LINE entity in this file passes through
        ' SaveFileDxfLine.
        sw.Write("CONTINUOUS" & vbCrLf)
        sw.Write("  70" & vbCrLf)
        sw.Write("64" & vbCrLf)
        sw.Write("  3" & vbCrLf)
        ' This description is non-ASCII text, so the Shift_JIS encoding chosen for the writer
        ' determines its bytes in the file.
        sw.Write("実線" & vbCrLf)
        sw.Write("  72" & vbCrLf)
        ' Alignment 65 is the character code of 'A'. With 0 dash elements and a pattern length of
        ' 0.0, the line type is solid.
        sw.Write("    65" & vbCrLf)
        sw.Write("  73" & vbCrLf)
        sw.Write("     0" & vbCrLf)
        sw.Write("  40" & vbCrLf)
        sw.Write("0.0" & vbCrLf)
        sw.Write("  0" & vbCrLf)
        sw.Write("ENDTAB" & vbCrLf)

        sw.Write("  0" & vbCrLf)
        sw.Write("TABLE" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        ' This STYLE table is written with entity handles (code 5) and subclass markers (code 100)
        ' in addition to the plain table fields.
        sw.Write("STYLE" & vbCrLf)
        sw.Write("  5" & vbCrLf)
        sw.Write("3" & vbCrLf)
        sw.Write("100" & vbCrLf)
        sw.Write("AcDbSymbolTable" & vbCrLf)
        sw.Write(" 70" & vbCrLf)
        sw.Write("     1" & vbCrLf)
        sw.Write("  0" & vbCrLf)
        sw.Write("STYLE" & vbCrLf)
        sw.Write("  5" & vbCrLf)
        sw.Write("10" & vbCrLf)

        sw.Write("100" & vbCrLf)
        sw.Write("AcDbSymbolTableRecord" & vbCrLf)
        sw.Write("100" & vbCrLf)
        sw.Write("AcDbTextStyleTableRecord" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        ' A fixed height of 0.0 under code 40 lets each TEXT entity set its own height.
        ' SaveFileDxfText always supplies that height, along with a width factor of 1.
        sw.Write("STANDARD" & vbCrLf)
        sw.Write(" 70" & vbCrLf)
        sw.Write("     0" & vbCrLf)
        sw.Write(" 40" & vbCrLf)
        sw.Write("0.0" & vbCrLf)
        sw.Write(" 41" & vbCrLf)
        sw.Write("1.0" & vbCrLf)
        sw.Write(" 50" & vbCrLf)
        sw.Write("0.0" & vbCrLf)
        sw.Write(" 71" & vbCrLf)
        sw.Write("     0" & vbCrLf)
        sw.Write(" 42" & vbCrLf)
        sw.Write("0.2" & vbCrLf)
        sw.Write("  3" & vbCrLf)
        ' Code 3 names the primary font file and code 4 names the big font file used for
        ' double-byte characters.
        sw.Write("txt" & vbCrLf)
        sw.Write("  4" & vbCrLf)
        sw.Write("bigfont.shx" & vbCrLf)

        sw.Write("  0" & vbCrLf)
        sw.Write("ENDTAB" & vbCrLf)

        sw.Write("  0" & vbCrLf)
        sw.Write("TABLE" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        ' Layer records follow. SaveFileDxfLine and SaveFileDxfText refer to layers by name under
        ' code 8.
        sw.Write("LAYER" & vbCrLf)
        sw.Write(" 70" & vbCrLf)
        sw.Write("    2" & vbCrLf)

        ' Each layer record gives a name, a flag value of 64, color index 7 and the CONTINUOUS
        ' line type, which is the same color and line type the entity writers pass for their
        ' lines.
        sw.Write("  0" & vbCrLf)
        sw.Write("LAYER" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        sw.Write("0LINES" & vbCrLf)
        sw.Write(" 70" & vbCrLf)
        sw.Write("   64" & vbCrLf)
        sw.Write(" 62" & vbCrLf)
        sw.Write("    7" & vbCrLf)
        sw.Write("  6" & vbCrLf)
        sw.Write("CONTINUOUS" & vbCrLf)

        sw.Write("  0" & vbCrLf)
        sw.Write("LAYER" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        sw.Write("1GRID" & vbCrLf)
        sw.Write(" 70" & vbCrLf)
        sw.Write("   64" & vbCrLf)
        sw.Write(" 62" & vbCrLf)
        sw.Write("    7" & vbCrLf)
        sw.Write("  6" & vbCrLf)
        sw.Write("CONTINUOUS" & vbCrLf)

        sw.Write("  0" & vbCrLf)
        sw.Write("LAYER" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        sw.Write("2TITLE" & vbCrLf)
        sw.Write(" 70" & vbCrLf)
        sw.Write("   64" & vbCrLf)
        sw.Write(" 62" & vbCrLf)
        sw.Write("    7" & vbCrLf)
        sw.Write("  6" & vbCrLf)
        sw.Write("CONTINUOUS" & vbCrLf)

        sw.Write("  0" & vbCrLf)
        sw.Write("ENDTAB" & vbCrLf)

        sw.Write("  0" & vbCrLf)
        sw.Write("ENDSEC" & vbCrLf)

    End Sub
    ''' <summary>
    ''' Blockを作成する
    ''' </summary>
    ''' <param name="sw"></param>
    ''' <remarks></remarks>
    Private Sub SaveFileDxfBlock(ByRef sw As StreamWriter)
        ' The BLOCKS section is written empty, because no entity here inserts a block. It keeps
        ' the section sequence complete between TABLES and ENTITIES.
        sw.Write("  0" & vbCrLf)
        sw.Write("SECTION" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        sw.Write("BLOCKS" & vbCrLf)
        sw.Write("  0" & vbCrLf)
        sw.Write("ENDSEC" & vbCrLf)
    End Sub
    ''' <summary>
    ''' エンティティを保存する
    ''' </summary>
    ''' <param name="sw"></param>
    ''' <remarks></remarks>
    Private Sub SaveFileDxfEntity(ByRef sw As StreamWriter)
        Dim loopCount As Integer

        sw.Write("  0" & vbCrLf)
        sw.Write("SECTION" & vbCrLf)
        sw.Write("  2" & vbCrLf)
        ' Every part enabled in gePrintStatus appends LINE and TEXT entities between this header
        ' and the ENDSEC below, in the order the tests appear.
        sw.Write("ENTITIES" & vbCrLf)

        '三角を印刷するかの判断
        If (gePrintStatus And gnPrintStatusZumen) = gnPrintStatusZumen Then
            '三角
            SaveFileDxfSankaku(sw)
        End If
        ' Each part has its own bit in gePrintStatus, so any combination of parts can be enabled,
        ' and a part whose bit is clear writes nothing at all.
        If (gePrintStatus And gnPrintStatusHyou) = gnPrintStatusHyou Then
            '表
            Dim npLoopCount As Integer
            ' When HyouKazu is 0, one table per group is written. For example, with
            ' sankakuGunCount = 3, Hyou(1) to Hyou(3) are written and then HyouSoukatu at index 4.
            ' Otherwise HyouKazu - 1 tables are written, so with HyouKazu = 3 the output is
            ' Hyou(1), Hyou(2) and HyouSoukatu at index 3.
            If HyouKazu = 0 Then
                npLoopCount = sankakuGunCount
            Else
                npLoopCount = HyouKazu - 1
            End If
            For loopCount = 1 To npLoopCount
                SaveFileDxfHyou(sw, Hyou(loopCount), statusHyou(loopCount).Retusu, statusHyou(loopCount).X, statusHyou(loopCount).Y, loopCount)
            Next loopCount
            ' The last call always uses HyouSoukatu, and its statusHyou entry sits one past the
            ' loop, so statusHyou must hold npLoopCount + 1 entries.
            SaveFileDxfHyou(sw, HyouSoukatu, statusHyou(npLoopCount + 1).Retusu, statusHyou(npLoopCount + 1).X, statusHyou(npLoopCount + 1).Y, npLoopCount + 1)
        End If
        If (gePrintStatus And gnPrintStatusScale) = gnPrintStatusScale Then
            'SCALE
            SaveFileDxfScale(sw)
        End If
        If (gePrintStatus And gnPrintStatusHoui) = gnPrintStatusHoui Then
            '方位記号
            SaveFileDxfHoui(sw)
        End If
        If (gePrintStatus And gnPrintStatusWaku) = gnPrintStatusWaku Then
            '外枠
            SaveFileDxfWaku(sw)
        End If
        If (gePrintStatus And gnPrintStatusTitle) = gnPrintStatusTitle Then
            'タイトル
            SaveFileDxfTitle(sw)
        End If

        ' The ENTITIES section is closed here whether or not any part was written.
        sw.Write("  0" & vbCrLf)
        sw.Write("ENDSEC" & vbCrLf)

    End Sub
    ''' <summary>
    ''' 三角をdxfファイル
    ''' </summary>
    ''' <param name="sw">保存先</param>
    ''' <remarks></remarks>
    Private Sub SaveFileDxfSankaku(ByRef sw As StreamWriter)

        'ｆrmPreviewサイズのA4サイズに描く為の縮尺（虚像）
        Dim npPrinterHeight As Integer = CInt(IIf(frmPreview.prnSetup.PageSettings.Landscape, frmPreview.prnSetup.PageSettings.PaperSize.Width, frmPreview.prnSetup.PageSettings.PaperSize.Height) * gwConvertInchToMm * CDbl(previewInputScale) / 1000 * 1000)

        ' npPrinterHeight, just above, is the scaled page height truncated by CInt. Together with
        ' mnPreviewScale it maps each group's page position into DXF coordinates.
        Dim mnPreviewScale As Double = CDbl(previewInputScale)


        '実寸と図面の関係で図面上の位置を決める
        Dim CenterX As Single, CenterY As Single, ZumenAngle As Double, innerLoop As Integer, ZumenSin As Double, ZumenCos As Double
        Dim TextFont As System.Drawing.Font
        '図面上の位置に基づく三角形の点の位置
        Dim drawX1 As Double, drawY1 As Double, drawX2 As Double, drawY2 As Double, drawX3 As Double, drawY3 As Double
        'ループ用
        Dim loopCount As Integer, sankakuIndexFirst As Integer, sankakuIndexLast As Integer
        Dim henX1, henY1, henX3, henY3 As Single

        '文字の方向（方位指定の違い）
        Dim sListBangou As List(Of String)
        Dim check As Boolean
        Dim bangou As String
        Dim loop2 As Integer
        Dim lSankaku As ClassSankaku
        Dim loop3 As Integer
        Dim henAngle As Single
        Dim tempX1 As Double
        Dim tempY1 As Double
        Dim tempX2 As Double
        Dim tempY2 As Double
        Dim tempX3 As Double
        Dim tempY3 As Double
        Dim newX, newY As Single
        Dim newBangou As String
        Dim newX1, newY1 As Single

        For loopCount = 1 To sankakuGunCount

            ' Page positions are multiplied by the preview scale, and y is flipped against
            ' npPrinterHeight so that larger page y values move down in the DXF. npPrinterHeight
            ' is the page height, the same side the header uses for the y extent.
            CenterX = CSng(statusZumen(loopCount).X * mnPreviewScale)
            CenterY = CSng(npPrinterHeight - statusZumen(loopCount).Y * mnPreviewScale)

            ' Angle is stored in degrees, and dividing by 180/π converts it to radians. The same
            ' cosine and sine are recomputed inside the entry loop before they are used for
            ' labels.
            ZumenCos = Math.Cos(statusZumen(loopCount).Angle / (180 / Math.PI))
            ZumenSin = Math.Sin(statusZumen(loopCount).Angle / (180 / Math.PI))

            'フォントの設定
            Dim TextFontStyle2 = New FontStyle()
            If statusZumen(loopCount).FontStrikethrough = True Then
                TextFontStyle2 = TextFontStyle2 Or FontStyle.Strikeout
            End If
            If statusZumen(loopCount).FontBold = True Then
                TextFontStyle2 = TextFontStyle2 Or FontStyle.Bold
            End If
            If statusZumen(loopCount).FontItalic = True Then
                TextFontStyle2 = TextFontStyle2 Or FontStyle.Italic
            End If
            If statusZumen(loopCount).FontUnderline = True Then
                TextFontStyle2 = TextFontStyle2 Or FontStyle.Underline
            End If
            ' The font is used only for measuring label text with GetTextWidthMM and
            ' GetTextHeightMM. The DXF text itself carries just a height and an angle. One font is
            ' built per group and disposed at the end of that group.
            TextFont = New Font(statusZumen(loopCount).FontName, statusZumen(loopCount).FontSize, TextFontStyle2)

            ' sankakuCount holds cumulative counts, so a group's entries lie between its own count
            ' plus one and the next group's count. For example, with counts 0, 4 and 7, group 1
            ' covers entries 1 to 4 and group 2 covers entries 5 to 7. The array therefore needs
            ' sankakuGunCount + 1 entries.
            sankakuIndexFirst = sankakuCount(loopCount) + 1
            sankakuIndexLast = sankakuCount(loopCount + 1)

            ' For each entry, its three edges are written first. Then label positions are
            ' recomputed for every entry of the group, and only after that are this entry's labels
            ' written.
            For innerLoop = sankakuIndexFirst To sankakuIndexLast
                '三角の線を描く（DXF出力）
                SaveFileDxfLine(sw, "0LINES", "CONTINUOUS", 7, CenterX + (CDbl(Sankaku(innerLoop).x1) * ZumenCos + CDbl(Sankaku(innerLoop).y1) * ZumenSin) * 1000, CenterY + (CDbl(Sankaku(innerLoop).y1) * ZumenCos - CDbl(Sankaku(innerLoop).x1) * ZumenSin) * 1000, CenterX + (CDbl(Sankaku(innerLoop).x2) * ZumenCos + CDbl(Sankaku(innerLoop).y2) * ZumenSin) * 1000, CenterY + (CDbl(Sankaku(innerLoop).y2) * ZumenCos - CDbl(Sankaku(innerLoop).x2) * ZumenSin) * 1000)
                SaveFileDxfLine(sw, "0LINES", "CONTINUOUS", 7, CenterX + (CDbl(Sankaku(innerLoop).x2) * ZumenCos + CDbl(Sankaku(innerLoop).y2) * ZumenSin) * 1000, CenterY + (CDbl(Sankaku(innerLoop).y2) * ZumenCos - CDbl(Sankaku(innerLoop).x2) * ZumenSin) * 1000, CenterX + (CDbl(Sankaku(innerLoop).x3) * ZumenCos + CDbl(Sankaku(innerLoop).y3) * ZumenSin) * 1000, CenterY + (CDbl(Sankaku(innerLoop).y3) * ZumenCos - CDbl(Sankaku(innerLoop).x3) * ZumenSin) * 1000)
                SaveFileDxfLine(sw, "0LINES", "CONTINUOUS", 7, CenterX + (CDbl(Sankaku(innerLoop).x3) * ZumenCos + CDbl(Sankaku(innerLoop).y3) * ZumenSin) * 1000, CenterY + (CDbl(Sankaku(innerLoop).y3) * ZumenCos - CDbl(Sankaku(innerLoop).x3) * ZumenSin) * 1000, CenterX + (CDbl(Sankaku(innerLoop).x1) * ZumenCos + CDbl(Sankaku(innerLoop).y1) * ZumenSin) * 1000, CenterY + (CDbl(Sankaku(innerLoop).y1) * ZumenCos - CDbl(Sankaku(innerLoop).x1) * ZumenSin) * 1000)

                ' The list of edge keys starts empty for every entry, so duplicate-edge detection
                ' only spans one recompute pass over the group.
                sListBangou = New List(Of String)
                '方位指定に基づく指数配置を調整して表示する
                ZumenAngle = statusZumen(loopCount).Angle / (180 / Math.PI)
                ZumenCos = Math.Cos(ZumenAngle)
                ZumenSin = Math.Sin(ZumenAngle)

                ' Both factors are 1, so the divide-then-multiply applied to the label offsets
                ' below leaves those offsets at SLL × 1000.
                henX3 = 1
                henY3 = 1

                henX1 = -CenterX + 0
                henY1 = CenterY

                ' Recomputes label placement for every entry of the current group, using the same
                ' rotation as the outlines.
                For loop2 = sankakuCount(loopCount) + 1 To sankakuCount(loopCount + 1)

                    lSankaku = Sankaku(loop2)

                    ' The draw variables are numbered in reverse: drawX3/drawY3 come from vertex 1
                    ' and drawX1/drawY1 from vertex 3.
                    drawX3 = CenterX + (CDbl(lSankaku.x1) * ZumenCos + CDbl(lSankaku.y1) * ZumenSin) * 1000
                    drawY3 = CenterY + (CDbl(lSankaku.y1) * ZumenCos - CDbl(lSankaku.x1) * ZumenSin) * 1000
                    drawX2 = CenterX + (CDbl(lSankaku.x2) * ZumenCos + CDbl(lSankaku.y2) * ZumenSin) * 1000
                    drawY2 = CenterY + (CDbl(lSankaku.y2) * ZumenCos - CDbl(lSankaku.x2) * ZumenSin) * 1000
                    drawX1 = CenterX + (CDbl(lSankaku.x3) * ZumenCos + CDbl(lSankaku.y3) * ZumenSin) * 1000
                    drawY1 = CenterY + (CDbl(lSankaku.y3) * ZumenCos - CDbl(lSankaku.x3) * ZumenSin) * 1000


                    ' The centre label starts at the centroid, moved back by half its measured
                    ' size so the text is centred there. For example, with vertices (0,0),
                    ' (3000,0) and (0,3000), the centroid is (1000, 1000); a label 200 wide and
                    ' 100 high starts at (900, 950).
                    newX1 = CSng(((drawX3 + drawX2 + drawX1) / 3) - (GetTextWidthMM(lSankaku.Bangou0, TextFont) * 0.5 * CDbl(previewInputScale) / 1000 * 1000))
                    newY1 = CSng(((drawY3 + drawY2 + drawY1) / 3) - (GetTextHeightMM(lSankaku.Bangou0, TextFont) * 0.5 * CDbl(previewInputScale) / 1000 * 1000))

                    ' The centre label is never rotated. SMX and SMY keep the position before any
                    ' offset is applied.
                    lSankaku.SLA(0) = 0
                    lSankaku.SMX(0) = newX1
                    lSankaku.SMY(0) = newY1


                    ' A non-zero SLL moves the label by SLL × 1000 in the direction SLT plus the
                    ' group rotation, with y subtracted. For example, SLL 0.5 at a combined angle
                    ' of 0 moves it 500 to the right.
                    If lSankaku.SLL(0) <> 0 Then
                        newX1 = CSng(newX1 + Math.Cos(lSankaku.SLT(0) + ZumenAngle) * lSankaku.SLL(0) / henY3 * henX3 * 1000)
                        newY1 = CSng(newY1 - Math.Sin(lSankaku.SLT(0) + ZumenAngle) * lSankaku.SLL(0) / henY3 * henX3 * 1000)
                    End If

                    ' The indexed value and SLY(0) hold the final position that the text loop
                    ' below reads back through Sankaku(innerLoop).
                    lSankaku(0) = newX1
                    lSankaku.SLY(0) = newY1
                    '１番目から３番目の指数yを代入
                    For loop3 = 1 To 3
                        Select Case loop3
                            Case 1
                                newBangou = lSankaku.Bangou1
                                tempX1 = drawX3
                                tempY1 = drawY3
                                tempX2 = drawX2
                                tempY2 = drawY2
                                tempX3 = drawX1
                                tempY3 = drawY1
                            Case 2
                                newBangou = lSankaku.Bangou2
                                tempX1 = drawX2
                                tempY1 = drawY2
                                tempX2 = drawX1
                                tempY2 = drawY1
                                tempX3 = drawX3
                                tempY3 = drawY3
                            Case Else
                                newBangou = lSankaku.Bangou3
                                tempX1 = drawX1
                                tempY1 = drawY1
                                tempX2 = drawX3
                                tempY2 = drawY3
                                tempX3 = drawX2
                                tempY3 = drawY2
                        End Select
                        ' eNone gives no edge labels, eEng labels every edge horizontally, and
                        ' eNumber labels each distinct edge once, aligned with that edge.
                        Select Case geHenPrinter
                            Case genumHenDisplay.eNone
                                check = False
                            Case genumHenDisplay.eEng
                                check = True
                                lSankaku.SLA(loop3) = 0
                            Case genumHenDisplay.eNumber
                                ' An edge key is built from its rounded endpoints in both orders,
                                ' so an edge that matches an earlier one of this pass in either
                                ' direction gets no label. Only the forward key is stored.
                                bangou = String.Join(";", New String() {Yukosuti(tempX2).ToString, Yukosuti(tempY2).ToString, Yukosuti(tempX1).ToString, Yukosuti(tempY1).ToString})
                                If sListBangou.Contains(bangou) = True Then
                                    check = False
                                Else
                                    bangou = String.Join(";", New String() {Yukosuti(tempX1).ToString, Yukosuti(tempY1).ToString, Yukosuti(tempX2).ToString, Yukosuti(tempY2).ToString})
                                    If sListBangou.Contains(bangou) = True Then
                                        check = False
                                    Else
                                        check = True
                                        sListBangou.Add(bangou)
                                    End If
                                End If
                                If check = True Then
                                    ' Both branches reduce to the arctangent of the slope (y2 −
                                    ' y1)/(x2 − x1), so the angle stays between −90° and 90° and
                                    ' the text never reads upside down. A vertical edge gets 90°.
                                    ' For example, an edge from (0,0) to (1000,1000) gives 45°.
                                    If tempX2 = tempX1 Then
                                        henAngle = CSng(Math.PI) / 2
                                    Else
                                        If tempX1 > tempX2 Then
                                            henAngle = CSng(Math.Atan(-(tempY1 - tempY2) / (tempX2 - tempX1)))
                                        Else
                                            henAngle = CSng(Math.Atan(-(tempY2 - tempY1) / (tempX1 - tempX2)))
                                        End If
                                    End If
                                    lSankaku.SLA(loop3) = henAngle
                                End If
                        End Select

                        If check = True Then
                            ' The label size is measured in the same scaled units as the vertices,
                            ' so SaveFileDxfSankakuHen can offset the edge midpoint directly by
                            ' these amounts.
                            newX1 = GetTextWidthMM(newBangou, TextFont) * CSng(previewInputScale) / 1000 * 1000
                            newY1 = GetTextHeightMM(newBangou, TextFont) * CSng(previewInputScale) / 1000 * 1000

                            ' The position comes back through the two ByRef arguments, and the
                            ' returned case number is discarded.
                            Call SaveFileDxfSankakuHen(newX1, newY1, tempX1, tempX2, tempX3, tempY1, tempY2, tempY3, lSankaku.SLA(loop3), newX, newY)

                            lSankaku.SMX(loop3) = newX
                            lSankaku.SMY(loop3) = newY

                            ' The user offset is applied the same way as for the centre label.
                            If lSankaku.SLL(loop3) <> 0 Then
                                newX = CSng(newX + Math.Cos(lSankaku.SLT(loop3) + ZumenAngle) * lSankaku.SLL(loop3) / henY3 * henX3 * 1000)
                                newY = CSng(newY - Math.Sin(lSankaku.SLT(loop3) + ZumenAngle) * lSankaku.SLL(loop3) / henY3 * henX3 * 1000)
                            End If

                            lSankaku(loop3) = newX
                            lSankaku.SLY(loop3) = newY
                        Else
                            ' A value of -1 in every position field marks the label as absent, and
                            ' the text loop below skips it.
                            lSankaku.SMX(loop3) = -1
                            lSankaku.SMY(loop3) = -1
                            lSankaku(loop3) = -1
                            lSankaku.SLY(loop3) = -1
                        End If
                    Next loop3
                    lSankaku = Nothing
                Next loop2
                '三角内の指数を印刷
                For loopCount2 As Integer = 0 To 3
                    Dim newBangou2 As String
                    Select Case loopCount2
                        Case 0
                            newBangou2 = Sankaku(innerLoop).Bangou0
                        Case 1
                            newBangou2 = Sankaku(innerLoop).Bangou1
                        Case 2
                            newBangou2 = Sankaku(innerLoop).Bangou2
                        Case Else
                            newBangou2 = Sankaku(innerLoop).Bangou3
                    End Select
                    ' Text is written only when the label is non-empty and neither stored
                    ' coordinate carries the -1 marker.
                    If Len(newBangou2) > 0 AndAlso Sankaku(innerLoop)(loopCount2) <> -1 AndAlso Sankaku(innerLoop).SLY(loopCount2) <> -1 Then
                        Dim newY2 As Double = GetTextHeightMM(newBangou2, TextFont) * CSng(previewInputScale) / 1000 * 1000
                        ' The height is the scaled text height. The angle stored in radians is
                        ' converted to degrees, which is the unit code 50 expects.
                        Call SaveFileDxfText(sw, "0LINES", 7, Sankaku(innerLoop)(loopCount2), Sankaku(innerLoop).SLY(loopCount2), newY2, newBangou2, Sankaku(innerLoop).SLA(loopCount2) * (180 / Math.PI))
                    End If
                Next loopCount2
            Next innerLoop
            ' Disposal happens once per group, after all of the group's entries have been written.
            TextFont.Dispose()
        Next loopCount
    End Sub
    ''' <summary>
    ''' 三角の変更する指数y を他の指数ｘ、ｙと重なっていないかを確かめて、指数yを変更する関数
    ''' </summary>
    ''' <param name="Tw"></param>
    ''' <param name="Th"></param>
    ''' <param name="Ax"></param>
    ''' <param name="Bx"></param>
    ''' <param name="Cx"></param>
    ''' <param name="Ay"></param>
    ''' <param name="By"></param>
    ''' <param name="Cy"></param>
    ''' <param name="Angle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SaveFileDxfSankakuHen(ByVal Tw As Double, ByVal Th As Double, ByVal Ax As Double, ByVal Bx As Double, ByVal Cx As Double, ByVal Ay As Double, ByVal By As Double, ByVal Cy As Double, ByVal Angle As Double, ByRef newX1 As Single, ByRef newY1 As Single) As Integer
        ' Places one edge label. Flg records where the third point C lies relative to edge A–B,
        ' and the label origin is the edge midpoint shifted by the text size Tw × Th according to
        ' Flg and geHenPrinter. Because of Resume Next and the final Err.Clear, errors never reach
        ' the caller; a failed step simply leaves whatever TowX and TowY hold.
        On Error Resume Next

        Dim TowX As Double
        Dim TowY As Double
        Dim Flg As Integer

        ' For a vertical edge, Flg is 2 when C lies to the left of it and 1 otherwise.
        If Ax = Bx Then
            If Ax > Cx Then
                Flg = 2
            Else
                Flg = 1
            End If
        Else
            ' For a horizontal edge, Flg is 4 when C lies above it (larger y) and 3 otherwise.
            If Ay = By Then
                If Ay < Cy Then
                    Flg = 4
                Else
                    Flg = 3
                End If
            Else
                '正符号の領域
                If (Math.Sign(CDec((By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay)) = Math.Sign(CDec((By - Ay) * (Ax - 1) + (Ax - Bx) * Ay - Ax * By + Bx * Ay))) Then
                    '領域チェック
                    If (Math.Sign(CDec((By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay)) = Math.Sign(CDec((By - Ay) * Ax + (Ax - Bx) * (Ay + 1) - Ax * By + Bx * Ay))) Then
                        ' C lies on the same side as both probes here. Flg 5 means it is on the
                        ' same side as the left probe only.
                        Flg = 6
                    Else
                        Flg = 5
                    End If
                    '負符号の領域
                Else
                    '領域チェック
                    If (Math.Sign(CDec(By - Ay) * Cx + (Ax - Bx) * Cy - Ax * By + Bx * Ay) = Math.Sign(CDec((By - Ay) * Ax + (Ax - Bx) * (Ay + 1) - Ax * By + Bx * Ay))) Then
                        ' C lies opposite the left probe but on the same side as the upper probe.
                        ' Flg 8 means it is opposite both probes.
                        Flg = 7
                    Else
                        Flg = 8
                    End If
                End If
            End If
        End If
        Select Case geHenPrinter
            Case genumHenDisplay.eNone
                '指数表記なし
            Case genumHenDisplay.eEng
                '指数アルファベット表記
                Select Case Flg
                    Case 0
                        MsgBox("エラー" & vbCrLf & "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbCrLf & vbCrLf & _
                               "エラー番号 : 8" & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax, , gsMessageboxTitle)
                    ' After the halving at the end, each case moves the label from the edge
                    ' midpoint by: 1 (0, −Th/2), 2 (−Tw, −Th/2), 3 (−Tw/2, −Th), 4 (−Tw/2, 0), 5
                    ' (−Tw, −Th), 6 (−Tw, 0), 7 (0, 0), 8 (0, −Th). For the axis-aligned cases
                    ' this puts the text box on C's side of the edge.
                    Case 1
                        TowX = Ax + Bx
                        TowY = Ay + By - Th
                    Case 2
                        TowX = Ax + Bx - Tw * 2
                        TowY = Ay + By - Th
                    Case 3
                        TowX = Ax + Bx - Tw
                        TowY = Ay + By - Th * 2
                    Case 4
                        TowX = Ax + Bx - Tw
                        TowY = Ay + By
                    Case 5
                        TowX = Ax + Bx - Tw * 2
                        TowY = Ay + By - Th * 2
                    Case 6
                        TowX = Ax + Bx - Tw * 2
                        TowY = Ay + By
                    Case 7
                        TowX = Ax + Bx
                        TowY = Ay + By
                    Case 8
                        TowX = Ax + Bx
                        TowY = Ay + By - Th * 2
                End Select
            Case genumHenDisplay.eNumber
                '指数数値表記
                Select Case Flg
                    Case 0
                        MsgBox("エラー" & vbCrLf & "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbCrLf & vbCrLf & _
                               "エラー番号 : 8" & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax & vbCrLf & _
                               "Ax=" & Ax, , gsMessageboxTitle)
                    ' Rotated labels are centred along their edge. For vertical edges the shift is
                    ' half the width downward, and for horizontal edges half the width to the
                    ' left. For example, with A(0,0), B(2000,0) and C below, Flg is 3, and a label
                    ' 400 wide starts at (800, 0), centred on the midpoint (1000, 0).
                    Case 1, 2
                        TowX = Ax + Bx
                        TowY = Ay + By - Tw
                    Case 3, 4
                        TowX = Ax + Bx - Tw
                        TowY = Ay + By
                    ' For slanted edges, moving back by half the width along the edge angle
                    ' centres the text on the midpoint. In the 45° example with A(0,0),
                    ' B(1000,1000) and Tw 400, the result is about (358.6, 358.6).
                    Case 5, 7
                        TowX = Ax + Bx - (Tw * Math.Cos(Angle))
                        TowY = Ay + By - (Tw * Math.Sin(Angle))
                    Case 6, 8
                        TowX = Ax + Bx - (Tw * Math.Cos(Angle))
                        TowY = Ay + By - (Tw * Math.Sin(Angle))
                End Select
        End Select

        ' Every formula above started from A+B, so halving turns that sum into the midpoint plus
        ' half of each subtracted offset.
        newX1 = CSng(TowX * 0.5)
        newY1 = CSng(TowY * 0.5)

        ' Returns the side classification. The label position reaches the caller only through
        ' newX1 and newY1.
        SaveFileDxfSankakuHen = Flg


        ' Clearing the error keeps the caller's own Err check from seeing a failure raised here.
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' dxfファイルに線
    ''' </summary>
    Private Sub SaveFileDxfLine(ByRef sw As StreamWriter, ByVal layer As String, ByVal lineType As String, ByVal color As Integer, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)

        ' A LINE entity lists layer (8), line type (6), color index (62), start point (10/20) and
        ' end point (11/21). No z values are written. Numbers use default ToString formatting.
        sw.Write("  0" & vbCrLf)
        sw.Write("LINE" & vbCrLf)
        sw.Write("  8" & vbCrLf)
        sw.Write(layer & vbCrLf)                'layer名
        sw.Write("  6" & vbCrLf)
        sw.Write(lineType & vbCrLf)             '線種類
        sw.Write(" 62" & vbCrLf)
        sw.Write(color.ToString & vbCrLf)             '色
        sw.Write(" 10" & vbCrLf)
        sw.Write(x1.ToString & vbCrLf)             '開始座標 x
        sw.Write(" 20" & vbCrLf)
        sw.Write(y1.ToString & vbCrLf)              '開始座標 y
        sw.Write(" 11" & vbCrLf)
        sw.Write(x2.ToString & vbCrLf)            '終点座標 x
        sw.Write(" 21" & vbCrLf)
        sw.Write(y2.ToString & vbCrLf)                '終点座標 y


    End Sub
    ''' <summary>
    ''' dxfファイルに文字を保存する
    ''' </summary>
    Private Sub SaveFileDxfText(ByRef sw As StreamWriter, ByVal layer As String, ByVal color As Integer, ByVal x As Double, ByVal y As Double, ByVal textHeight As Double, ByVal text As String, ByVal textAngle As Double)


        ' A TEXT entity lists layer, color, insertion point (10/20), height (40), the string (1),
        ' a width factor of 1 (41) and the rotation in degrees (50).
        sw.Write("  0" & vbCrLf)
        sw.Write("TEXT" & vbCrLf)
        sw.Write("  8" & vbCrLf)
        sw.Write(layer & vbCrLf)                'layer名
        sw.Write(" 62" & vbCrLf)
        sw.Write(color.ToString & vbCrLf)             '色
        sw.Write(" 10" & vbCrLf)
        sw.Write(x.ToString & vbCrLf)             '開始座標 x
        sw.Write(" 20" & vbCrLf)
        sw.Write(y.ToString & vbCrLf)              '開始座標 y
        sw.Write(" 40" & vbCrLf)
        sw.Write(textHeight.ToString & vbCrLf)              '文字高
        sw.Write("  1" & vbCrLf)
        sw.Write(text & vbCrLf)              'テキスト
        sw.Write(" 41" & vbCrLf)
        sw.Write("1" & vbCrLf)
        sw.Write(" 50" & vbCrLf)
        sw.Write(textAngle.ToString & vbCrLf)              '回転角度

    End Sub
    ''' <summary>
    ''' 表をdxfファイルに保存
    ''' </summary>
    Private Sub SaveFileDxfHyou(ByRef sw As StreamWriter, ByVal HyouTarget As ClassHyou, ByVal Retusu As Integer, ByVal X As Single, ByVal Y As Single, ByVal HyouIndex As Integer)

        'ｆrmPreviewサイズのA4サイズに描く為の縮尺（虚像）
        Dim npPrinterHeight As Integer = CInt(IIf(frmPreview.prnSetup.PageSettings.Landscape, frmPreview.prnSetup.PageSettings.PaperSize.Width, frmPreview.prnSetup.PageSettings.PaperSize.Height) * gwConvertInchToMm * CDbl(previewInputScale) / 1000 * 1000)

        ' Table geometry is worked out in units a thousandth of the DXF units: CenterX and CenterY
        ' are divided by 1000 here, and every coordinate passed to the writers is multiplied by
        ' 1000 again.
        Dim mnPreviewScale As Double = CDbl(previewInputScale)
        Dim CenterX As Single = CSng(X * mnPreviewScale / 1000)
        Dim CenterY As Single = CSng((npPrinterHeight - (Y * mnPreviewScale)) / 1000)

        Dim TempStr As String
        Dim NowY As Double
        Dim TowKasen As Double      '罫線の幅
        Dim TextHaba As Double       '文字の横幅
        Dim OuterX As Double
        Dim OuterY As Double = 0
        Dim TextX As Double
        Dim TextY As Double
        Dim ajastX As Double
        Dim NowGyou As Integer = HyouTarget.Rows
        Dim newStatus As Integer = 7

        Dim NowFont As System.Drawing.Font = Nothing
        Dim newFontSize As Single
        Dim newPen As Single
        Dim ddx As Double = 1.0
        Dim ddy As Double = 1.0
        Dim loop1 As Integer

        ' The width check always reads HyouPos(1), whatever HyouIndex is, so a table is also
        ' skipped whenever the first layout has no width.
        If Retusu < 1 Or NowGyou < 0 Or HyouPos(1).TotalWidth <= 0 Then Exit Sub

        ' Item 0 is the title row and the last item is the total row, so two rows or fewer leave
        ' no body rows to write.
        If NowGyou <= 2 Then
            '空の場合は、作成しない
            Exit Sub
        End If

        Dim newBln As Boolean
        'フォントの作成
        Dim NowFontStyle = New FontStyle()
        If statusHyou(HyouIndex).FontStrikethrough = True Then
            NowFontStyle = NowFontStyle Or FontStyle.Strikeout
        End If
        If statusHyou(HyouIndex).FontBold = True Then
            NowFontStyle = NowFontStyle Or FontStyle.Bold
        End If
        If statusHyou(HyouIndex).FontItalic = True Then
            NowFontStyle = NowFontStyle Or FontStyle.Italic
        End If
        If statusHyou(HyouIndex).FontUnderline = True Then
            NowFontStyle = NowFontStyle Or FontStyle.Underline
        End If
        newFontSize = statusHyou(HyouIndex).FontSize
        ddx = 1.0
        ddy = 1.0
        newPen = CSng(gwLineWidth * printPaperScale)
        NowFont = New Font(statusHyou(HyouIndex).FontName, newFontSize, NowFontStyle)
        ' TextHaba is the width of one sample character and serves as the column unit, so a column
        ' edge lies at CenterX + TextHaba × ColNLeft. TowKasen is 0.98 of the sample's height and
        ' serves as the row unit, multiplied by RowHeight for each row.
        TextHaba = GetTextWidthMM("国", NowFont) * CSng(previewInputScale) / 1000  'tempstr 文字の大きさから計算して出力するただし国という漢字はほぼ全角に近い
        TowKasen = GetTextHeightMM("国", NowFont) * 0.98 * CDbl(previewInputScale) / 1000

        ajastX = 0
        NowY = 0
        ' The starting value 7 turns on the title row, body rows and total row. Masking with 239
        ' only clears bit 16, so those three parts are always drawn. Bit 16 is set only for the
        ' final call from SaveFileDxfEntity, the one that passes HyouSoukatu.
        If HyouKazu = 0 Then
            If HyouIndex = sankakuGunCount + 1 Then
                newStatus = newStatus Or 16
            Else
                newStatus = newStatus And 239
            End If
        ElseIf HyouKazu = HyouIndex Then
            If HyouIndex = HyouKazu Then
                '総括表として描く
                newStatus = newStatus Or 16
            Else
                '三角形の罫線として描く
                newStatus = newStatus And 239
            End If
        End If
        ' The title row text sits half of (RowHeight − 1) rows plus one row below the table top.
        ' Each heading is written only when its column has non-zero width.
        If (newStatus And 1) = 1 Then
            '行タイトルを描く
            TextY = CenterY - TowKasen * CDbl((HyouPos(HyouIndex).RowHeight - 1)) * 0.5 - TowKasen
            '列の幅が0の場合は描かないようにする（以降同様）
            If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                TempStr = HyouTarget.Item(0).Num
                ' Each heading is centred between its column's left edge and the next column's
                ' left edge. For example, with edges 0 and 4, TextHaba 5 and a text width of 6,
                ' the centre is at 10 and the text starts at 7.
                TextX = CenterX + 0.5 * TextHaba * (HyouPos(HyouIndex).Col1Left + HyouPos(HyouIndex).Col2Left) - GetTextWidthMM(TempStr, NowFont) * 0.5 * CDbl(previewInputScale) / 1000 - ajastX
                Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
            End If
            If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                TempStr = HyouTarget.Item(0).A
                TextX = CenterX + 0.5 * TextHaba * (HyouPos(HyouIndex).Col2Left + HyouPos(HyouIndex).Col3Left) - GetTextWidthMM(TempStr, NowFont) * 0.5 * CDbl(previewInputScale) / 1000 - ajastX
                Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
            End If
            If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                TempStr = HyouTarget.Item(0).B
                TextX = CenterX + 0.5 * TextHaba * (HyouPos(HyouIndex).Col3Left + HyouPos(HyouIndex).Col4Left) - GetTextWidthMM(TempStr, NowFont) * 0.5 * CDbl(previewInputScale) / 1000 - ajastX
                Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
            End If
            If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                TempStr = HyouTarget.Item(0).C
                TextX = CenterX + 0.5 * TextHaba * (HyouPos(HyouIndex).Col4Left + HyouPos(HyouIndex).Col5Left) - GetTextWidthMM(TempStr, NowFont) * 0.5 * CDbl(previewInputScale) / 1000 - ajastX
                Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
            End If
            If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                TempStr = HyouTarget.Item(0).Total
                TextX = CenterX + 0.5 * TextHaba * (HyouPos(HyouIndex).Col5Left + HyouPos(HyouIndex).Col6Left) - GetTextWidthMM(TempStr, NowFont) * 0.5 * CDbl(previewInputScale) / 1000 - ajastX
                Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
            End If
            If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                TempStr = HyouTarget.Item(0).Outline
                TextX = CenterX + 0.5 * TextHaba * (HyouPos(HyouIndex).Col6Left + HyouPos(HyouIndex).TotalWidth) - GetTextWidthMM(TempStr, NowFont) * 0.5 * CDbl(previewInputScale) / 1000 - ajastX
                Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
            End If
            ' NowY tracks how far below the top the next row starts. Only the title row adds its
            ' height here.
            NowY = NowY + TowKasen * HyouPos(HyouIndex).RowHeight '次の行の描き始める位置

        End If
        '行を書く
        If (newStatus And 2) = 2 Then
            ' Body rows are items 1 to Rows − 2, leaving the last item for the total row. For
            ' example, Rows = 5 writes items 1 to 3 and keeps item 4 for the total row.
            For loop1 = 1 To NowGyou - 2
                OuterX = 0
                TextY = CenterY - (NowY + (loop1 - 1) * TowKasen * HyouPos(HyouIndex).RowHeight + (TowKasen * CDbl(HyouPos(HyouIndex).RowHeight - 1) * 0.5))
                '罫線を描く
                Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, CenterX * 1000, (CenterY - (NowY + (loop1 - 1) * TowKasen * HyouPos(HyouIndex).RowHeight)) * 1000, (CenterX + CDbl(HyouPos(HyouIndex).TotalWidth) * TextHaba) * 1000, (CenterY - (NowY + (loop1 - 1) * TowKasen * HyouPos(HyouIndex).RowHeight)) * 1000)

                ' The baseline is placed one row unit below the centred position, mirroring the
                ' title row.
                TextY = TextY - TowKasen

                If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                    TempStr = HyouTarget.Item(loop1).Num
                    ' With bit 16 set, text starts at the column's ColNText position. Otherwise
                    ' the first column is centred and columns 2 to 4 end at ColNText, because the
                    ' measured width is subtracted.
                    If ((newStatus And 16) = 16) Then
                        'ある台形の罫線である
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col1Text) - ajastX
                    Else
                        TextX = CenterX + ((TextHaba * CDbl(HyouPos(HyouIndex).Col1Left + HyouPos(HyouIndex).Col2Left) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000) * 0.5) - ajastX  'TextSize文字の大きさから計算してDxfに出力ただし国という漢字はほぼ全角に近い
                    End If
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
                End If

                If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                    TempStr = HyouTarget.Item(loop1).A
                    If ((newStatus And 16) = 16) Then
                        'ある台形の罫線である
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col2Text) - ajastX
                    Else
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col2Text) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000 'vartextX文字開始点x座標vartextY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力ただし国という漢字はほぼ全角に近い
                    End If
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
                End If
                If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                    TempStr = HyouTarget.Item(loop1).B
                    If ((newStatus And 16) = 16) Then
                        'ある台形の罫線である
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col3Text) - ajastX
                    Else
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col3Text) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000 'vartextX文字開始点x座標vartextY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力ただし国という漢字はほぼ全角に近い
                    End If
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
                End If
                If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                    TempStr = HyouTarget.Item(loop1).C
                    If ((newStatus And 16) = 16) Then
                        'ある台形の罫線である
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col4Text) - ajastX
                    Else
                        TextX = CenterX + TextHaba * HyouPos(HyouIndex).Col4Text - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000 'vartextX文字開始点x座標vartextY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力ただし国という漢字はほぼ全角に近い
                    End If
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
                End If
                If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                    TempStr = HyouTarget.Item(loop1).Total
                    ' The fifth column always ends at Col5Text and the sixth always starts at
                    ' Col6Text, whatever bit 16 holds.
                    TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col5Text) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
                End If
                If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                    TempStr = HyouTarget.Item(loop1).Outline
                    TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col6Text) - ajastX
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)   'NowX文字開始点x座標NowY=文字開始点y座標,tempstr文字列,tempstr文字の大きさから計算してDxfに出力
                End If
            Next loop1
            ' After the loop, loop1 is Rows − 1, so NowY grows by exactly Rows − 2 row heights: 3
            ' rows when Rows is 5.
            NowY = NowY + (loop1 - 1) * TowKasen * HyouPos(HyouIndex).RowHeight
        End If
        '合計行を書く
        If (newStatus And 4) = 4 Then
            ' The total row is set off by a double rule, two lines one tenth of a row height
            ' apart.
            Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, CenterX * 1000, (CenterY - NowY) * 1000, (CenterX + CDbl(HyouPos(HyouIndex).TotalWidth) * TextHaba) * 1000, (CenterY - NowY) * 1000)
            Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, CenterX * 1000, (CenterY - (NowY + TowKasen * CDbl(HyouPos(HyouIndex).RowHeight) * 0.1)) * 1000, (CenterX + CDbl(HyouPos(HyouIndex).TotalWidth) * TextHaba) * 1000, (CenterY - (NowY + TowKasen * CDbl(HyouPos(HyouIndex).RowHeight) * 0.1)) * 1000)
            Dim totalRow As Integer = HyouTarget.Rows - 1
            If HyouTarget.Rows > 0 Then
                ' The total row text is lowered a further 0.15 row height so it clears the double
                ' rule.
                TextY = CenterY - (NowY + TowKasen * (CDbl(HyouPos(HyouIndex).RowHeight - 1) * 0.5 + CDbl(HyouPos(HyouIndex).RowHeight) * 0.15)) - TowKasen
                If HyouPos(HyouIndex).Col1Left <> HyouPos(HyouIndex).Col2Left Then
                    TempStr = HyouTarget.Item(totalRow).Num
                    If ((newStatus And 16) = 16) Then
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col1Text) - ajastX
                    Else
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col1Text) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000
                    End If
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)
                End If
                If HyouPos(HyouIndex).Col2Left <> HyouPos(HyouIndex).Col3Left Then
                    TempStr = HyouTarget.Item(totalRow).A
                    If ((newStatus And 16) = 16) Then
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col4Left) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000
                    Else
                        TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col2Text) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000
                    End If
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)
                End If
                If HyouPos(HyouIndex).Col3Left <> HyouPos(HyouIndex).Col4Left Then
                    TempStr = HyouTarget.Item(totalRow).B
                    TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col3Text) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)
                End If
                If HyouPos(HyouIndex).Col4Left <> HyouPos(HyouIndex).Col5Left Then
                    TempStr = HyouTarget.Item(totalRow).C
                    TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col4Text) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)
                End If
                If HyouPos(HyouIndex).Col5Left <> HyouPos(HyouIndex).Col6Left Then
                    TempStr = HyouTarget.Total
                    TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col5Text) - GetTextWidthMM(TempStr, NowFont) * CSng(previewInputScale) / 1000
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)
                End If
                If HyouPos(HyouIndex).Col6Left <> HyouPos(HyouIndex).TotalWidth Then
                    newBln = True
                    TextX = CenterX + (TextHaba * HyouPos(HyouIndex).Col6Text) - ajastX
                    TempStr = HyouTarget.Item(totalRow).Outline
                    Call SaveFileDxfText(sw, "1GRID", 7, TextX * 1000, TextY * 1000, TowKasen * 1000, TempStr, 0)
                End If
                ' OuterY adds 1.15 row heights for the total row. It lengthens the last column
                ' line and the outer frame, while the other column lines stop at NowY.
                OuterY = TowKasen * HyouPos(HyouIndex).RowHeight * 1.15
            End If
        End If
        '列
        'col2から縦線をひく
        Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, (CenterX + TextHaba * HyouPos(HyouIndex).Col2Left) * 1000, CenterY * 1000, (CenterX + TextHaba * HyouPos(HyouIndex).Col2Left) * 1000, (CenterY - NowY) * 1000)
        'col3から縦線をひく
        Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, (CenterX + TextHaba * HyouPos(HyouIndex).Col3Left) * 1000, CenterY * 1000, (CenterX + TextHaba * HyouPos(HyouIndex).Col3Left) * 1000, (CenterY - NowY) * 1000)
        'col4から縦線をひく
        Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, (CenterX + TextHaba * HyouPos(HyouIndex).Col4Left) * 1000, CenterY * 1000, (CenterX + TextHaba * HyouPos(HyouIndex).Col4Left) * 1000, (CenterY - NowY) * 1000)
        'col5から縦線をひく
        Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, (CenterX + TextHaba * HyouPos(HyouIndex).Col5Left) * 1000, CenterY * 1000, (CenterX + TextHaba * HyouPos(HyouIndex).Col5Left) * 1000, (CenterY - NowY) * 1000)
        'col6から縦線をひく
        Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, (CenterX + TextHaba * HyouPos(HyouIndex).Col6Left) * 1000, CenterY * 1000, (CenterX + TextHaba * HyouPos(HyouIndex).Col6Left) * 1000, (CenterY - (NowY + OuterY)) * 1000)


        ' This call and the three after it draw the outer frame anticlockwise from the top-left
        ' corner: left side, bottom, right side, top. The bottom sits at NowY + OuterY.
        Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, CenterX * 1000, CenterY * 1000, CenterX * 1000, (CenterY - (NowY + OuterY)) * 1000)

        Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, CenterX * 1000, (CenterY - (NowY + OuterY)) * 1000, (CenterX + TextHaba * HyouPos(HyouIndex).TotalWidth) * 1000, (CenterY - (NowY + OuterY)) * 1000)

        Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, (CenterX + TextHaba * HyouPos(HyouIndex).TotalWidth) * 1000, (CenterY - (NowY + OuterY)) * 1000, (CenterX + TextHaba * HyouPos(HyouIndex).TotalWidth) * 1000, CenterY * 1000)

        Call SaveFileDxfLine(sw, "1GRID", "CONTINUOUS", 7, (CenterX + TextHaba * HyouPos(HyouIndex).TotalWidth) * 1000, CenterY * 1000, (CenterX) * 1000, CenterY * 1000)


        ' The font is created once per table, so it is released here.
        If NowFont IsNot Nothing Then
            NowFont.Dispose()
        End If
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicHyou")
        End If

    End Sub
    ''' <summary>
    ''' Scaleをdxfファイルに保存
    ''' </summary>
    Private Sub SaveFileDxfScale(ByRef sw As StreamWriter)

        ' Writes the SCALE layout from ScaleXml at the position and angle held in statusEtc(1), on
        ' layer 4SCALE. Any error jumps to the shared cleanup at L0, which the normal path also
        ' falls through to.
        Dim drawLinePen As Single

        On Error GoTo L0

        'ｆrmPreviewサイズのA4サイズに描く為の縮尺（虚像）
        Dim npPrinterHeight As Integer = CInt(IIf(frmPreview.prnSetup.PageSettings.Landscape, frmPreview.prnSetup.PageSettings.PaperSize.Width, frmPreview.prnSetup.PageSettings.PaperSize.Height) * gwConvertInchToMm * CDbl(previewInputScale) / 1000 * 1000)

        Dim mnPreviewScale As Double = CDbl(previewInputScale)


        '実寸と図面の関係で図面上の位置を決める
        Dim ZumenSin As Double, ZumenCos As Double
        ' The layout points are rotated by GetDrawTextPoint and GetDrawLinePoint, which receive
        ' the negated angle in radians.
        ZumenCos = Math.Cos(statusEtc(1).Angle / (180 / Math.PI))
        ZumenSin = Math.Sin(statusEtc(1).Angle / (180 / Math.PI))

        'フォントの設定
        Dim GraphicPen As System.Drawing.Pen = Nothing
        Dim GraphicBrush As System.Drawing.Brush = Nothing
        Dim TextFont As System.Drawing.Font = Nothing

        Dim NowString As System.String
        Dim NowTextHeight As System.Double


        'フォントの作成
        Dim TextFontStyle As System.Drawing.FontStyle
        TextFontStyle = New System.Drawing.FontStyle()
        If statusEtc(1).FontStrikethrough = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Strikeout
        End If
        If statusEtc(1).FontBold = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Bold
        End If
        If statusEtc(1).FontItalic = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Italic
        End If
        If statusEtc(1).FontUnderline = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Underline
        End If

        Dim sizeFont As Single = statusEtc(1).FontSize
        ' The font is passed to GetDrawTextPoint and GetTextHeightMM for measuring. The DXF text
        ' only receives the resulting height.
        TextFont = New System.Drawing.Font(statusEtc(1).FontName, sizeFont, TextFontStyle)

        'グラフィックオブジェクトの作成
        If drawLinePen < 1 Then drawLinePen = 1

        GraphicPen = New System.Drawing.Pen(ColorTranslator.FromOle(statusEtc(1).IroOuter), drawLinePen)
        GraphicBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(1).FontColor))


        Dim CozumenPoint() As System.Drawing.PointF = Nothing
        Dim Juni As Integer

        ' Each text item's position is computed into CozumenPoint. Its y is moved down by one text
        ' height, in page units before scaling, and then the position is scaled and flipped like
        ' every other part.
        For Juni = 0 To ScaleXml.TextCount - 1
            'SetDrwCodeを拡張して座標取得で使いまわす
            Call ScaleXml.TextData(Juni).GetDrawTextPoint(CozumenPoint, statusEtc(1).X, statusEtc(1).Y, TextFont, statusEtc(1).Angle / (180 / Math.PI) * -1)

            '表示
            NowString = ScaleXml.TextData(Juni).text
            '行を書く
            CozumenPoint(0).Y += GetTextHeightMM(NowString, TextFont)   '真ん中に表示する

            ' The height passes through the same scale as the positions, so text keeps its on-page
            ' proportion.
            NowTextHeight = GetTextHeightMM(NowString, TextFont) * CSng(previewInputScale) / 1000 * 1000

            ' x is multiplied by the preview scale and y is flipped against npPrinterHeight, as in
            ' the other writers.
            Call SaveFileDxfText(sw, "4SCALE", 7, CozumenPoint(0).X * mnPreviewScale, npPrinterHeight - CozumenPoint(0).Y * mnPreviewScale, NowTextHeight, NowString, 0)

        Next
        ' Each line item gives two to four points; a third and a fourth point each add a segment
        ' from the point before.
        For Juni = 0 To ScaleXml.LineCount - 1
            Call ScaleXml.LineData(Juni).GetDrawLinePoint(CozumenPoint, statusEtc(1).X, statusEtc(1).Y, statusEtc(1).Angle / (180 / Math.PI) * -1)
            ' The first segment always uses points 0 and 1, so GetDrawLinePoint must return at
            ' least two points.
            Call SaveFileDxfLine(sw, "4SCALE", "CONTINUOUS", 7, CozumenPoint(0).X * mnPreviewScale, npPrinterHeight - CozumenPoint(0).Y * mnPreviewScale, CozumenPoint(1).X * mnPreviewScale, npPrinterHeight - CozumenPoint(1).Y * mnPreviewScale)
            If CozumenPoint.Length > 2 Then
                Call SaveFileDxfLine(sw, "4SCALE", "CONTINUOUS", 7, CozumenPoint(1).X * mnPreviewScale, npPrinterHeight - CozumenPoint(1).Y * mnPreviewScale, CozumenPoint(2).X * mnPreviewScale, npPrinterHeight - CozumenPoint(2).Y * mnPreviewScale)
            End If
            If CozumenPoint.Length > 3 Then
                Call SaveFileDxfLine(sw, "4SCALE", "CONTINUOUS", 7, CozumenPoint(2).X * mnPreviewScale, npPrinterHeight - CozumenPoint(2).Y * mnPreviewScale, CozumenPoint(3).X * mnPreviewScale, npPrinterHeight - CozumenPoint(3).Y * mnPreviewScale)
            End If
        Next

' Both the normal path and the error path arrive here, so the drawing objects are released in
' either case before Err is inspected.
L0:
        If GraphicPen IsNot Nothing Then
            GraphicPen.Dispose()
        End If
        If GraphicBrush IsNot Nothing Then
            GraphicBrush.Dispose()
        End If
        If TextFont IsNot Nothing Then
            TextFont.Dispose()
        End If


        'エラーチェック
        If Err.Number <> 0 Then
            ' Only a real error is reported, under this routine's own label.
            ErrorShori("frmMake-DrawPicSCALE")
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' 方位をdxfファイルに保存
    ''' </summary>
    Private Sub SaveFileDxfHoui(ByRef sw As StreamWriter)

        ' Writes the HOUI layout from HouiXml at statusEtc(2) on layer 4HOUI. Its structure, error
        ' path and coordinate mapping match SaveFileDxfScale exactly.
        Dim drawLinePen As Single

        On Error GoTo L0

        'ｆrmPreviewサイズのA4サイズに描く為の縮尺（虚像）
        Dim npPrinterHeight As Integer = CInt(IIf(frmPreview.prnSetup.PageSettings.Landscape, frmPreview.prnSetup.PageSettings.PaperSize.Width, frmPreview.prnSetup.PageSettings.PaperSize.Height) * gwConvertInchToMm * CDbl(previewInputScale) / 1000 * 1000)

        Dim mnPreviewScale As Double = CDbl(previewInputScale)


        'フォントの設定
        Dim GraphicPen As System.Drawing.Pen = Nothing
        Dim GraphicBrush As System.Drawing.Brush = Nothing
        Dim TextFont As System.Drawing.Font = Nothing

        Dim NowString As System.String
        Dim NowTextHeight As System.Double

        'フォントの作成
        Dim TextFontStyle As System.Drawing.FontStyle
        TextFontStyle = New System.Drawing.FontStyle()
        If statusEtc(2).FontStrikethrough = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Strikeout
        End If
        If statusEtc(2).FontBold = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Bold
        End If
        If statusEtc(2).FontItalic = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Italic
        End If
        If statusEtc(2).FontUnderline = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Underline
        End If

        Dim sizeFont As Single = statusEtc(2).FontSize
        TextFont = New System.Drawing.Font(statusEtc(2).FontName, sizeFont, TextFontStyle)

        'グラフィックオブジェクトの作成
        If drawLinePen < 1 Then drawLinePen = 1

        GraphicPen = New System.Drawing.Pen(ColorTranslator.FromOle(statusEtc(2).IroOuter), drawLinePen)
        GraphicBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(2).FontColor))

        Dim CozumenPoint() As System.Drawing.PointF = Nothing
        Dim Juni As Integer

        ' Text items are shifted down by one text height before scaling, then flipped against
        ' npPrinterHeight.
        For Juni = 0 To HouiXml.TextCount - 1
            'SetDrwCodeを拡張して座標取得で使いまわす
            Call HouiXml.TextData(Juni).GetDrawTextPoint(CozumenPoint, statusEtc(2).X, statusEtc(2).Y, TextFont, statusEtc(2).Angle / (180 / Math.PI) * -1)

            '表示
            NowString = HouiXml.TextData(Juni).text
            '行を書く
            CozumenPoint(0).Y += GetTextHeightMM(NowString, TextFont)   '真ん中に表示する

            NowTextHeight = GetTextHeightMM(NowString, TextFont) * CSng(previewInputScale) / 1000 * 1000

            ' Each item's height is scaled like its position, and the text is written unrotated;
            ' any rotation of the layout shows only in the rotated points.
            Call SaveFileDxfText(sw, "4HOUI", 7, CozumenPoint(0).X * mnPreviewScale, npPrinterHeight - CozumenPoint(0).Y * mnPreviewScale, NowTextHeight, NowString, 0)

        Next
        ' Each line item gives two to four points, and segments join consecutive points exactly as
        ' in the SCALE writer.
        For Juni = 0 To HouiXml.LineCount - 1
            Call HouiXml.LineData(Juni).GetDrawLinePoint(CozumenPoint, statusEtc(2).X, statusEtc(2).Y, statusEtc(2).Angle / (180 / Math.PI) * -1)
            Call SaveFileDxfLine(sw, "4HOUI", "CONTINUOUS", 7, CozumenPoint(0).X * mnPreviewScale, npPrinterHeight - CozumenPoint(0).Y * mnPreviewScale, CozumenPoint(1).X * mnPreviewScale, npPrinterHeight - CozumenPoint(1).Y * mnPreviewScale)
            If CozumenPoint.Length > 2 Then
                Call SaveFileDxfLine(sw, "4HOUI", "CONTINUOUS", 7, CozumenPoint(1).X * mnPreviewScale, npPrinterHeight - CozumenPoint(1).Y * mnPreviewScale, CozumenPoint(2).X * mnPreviewScale, npPrinterHeight - CozumenPoint(2).Y * mnPreviewScale)
            End If
            If CozumenPoint.Length > 3 Then
                Call SaveFileDxfLine(sw, "4HOUI", "CONTINUOUS", 7, CozumenPoint(2).X * mnPreviewScale, npPrinterHeight - CozumenPoint(2).Y * mnPreviewScale, CozumenPoint(3).X * mnPreviewScale, npPrinterHeight - CozumenPoint(3).Y * mnPreviewScale)
            End If
        Next

' This cleanup is shared by the normal path and the error path.
L0:
        If GraphicPen IsNot Nothing Then
            GraphicPen.Dispose()
        End If
        If GraphicBrush IsNot Nothing Then
            GraphicBrush.Dispose()
        End If
        If TextFont IsNot Nothing Then
            TextFont.Dispose()
        End If


        'エラーチェック
        If Err.Number <> 0 Then
            ' The error is reported under this writer's own label before leaving.
            Call ErrorShori("frmMake-DrawPicHoui")
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' 枠をdxfファイルに保存
    ''' </summary>
    Private Sub SaveFileDxfWaku(ByRef sw As StreamWriter)

        ' Draws a rectangle whose opposite corners are the positions in statusEtc(3) and
        ' statusEtc(4), then the WakuXml inputs, texts and lines, all anchored at statusEtc(4)
        ' with no rotation, on layer 3WAKU.
        Dim drawLinePen As Single

        On Error GoTo L0

        'ｆrmPreviewサイズのA4サイズに描く為の縮尺（虚像）
        Dim npPrinterHeight As Integer = CInt(IIf(frmPreview.prnSetup.PageSettings.Landscape, frmPreview.prnSetup.PageSettings.PaperSize.Width, frmPreview.prnSetup.PageSettings.PaperSize.Height) * gwConvertInchToMm * CDbl(previewInputScale) / 1000 * 1000)

        Dim mnPreviewScale As Double = CDbl(previewInputScale)


        'フォントの設定
        Dim GraphicPen As System.Drawing.Pen = Nothing
        Dim GraphicBrush As System.Drawing.Brush = Nothing
        Dim TextFont As System.Drawing.Font = Nothing

        Dim NowString As System.String
        Dim NowTextHeight As System.Double


        'フォントの作成
        Dim TextFontStyle As System.Drawing.FontStyle
        TextFontStyle = New System.Drawing.FontStyle()
        If statusEtc(3).FontStrikethrough = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Strikeout
        End If
        If statusEtc(3).FontBold = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Bold
        End If
        If statusEtc(3).FontItalic = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Italic
        End If
        If statusEtc(3).FontUnderline = True Then
            TextFontStyle = TextFontStyle Or FontStyle.Underline
        End If

        Dim sizeFont As Single = statusEtc(3).FontSize
        TextFont = New System.Drawing.Font(statusEtc(3).FontName, sizeFont, TextFontStyle)

        'グラフィックオブジェクトの作成
        If drawLinePen < 1 Then drawLinePen = 1

        GraphicPen = New System.Drawing.Pen(ColorTranslator.FromOle(statusEtc(3).IroOuter), drawLinePen)
        GraphicBrush = New SolidBrush(ColorTranslator.FromOle(statusEtc(3).FontColor))


        ' The four corners go round the rectangle. For example, with corners (10, 20) and (200,
        ' 150) at scale 1 on a page 297 high, the DXF points are (10, 277), (10, 147), (200, 147)
        ' and (200, 277).
        Dim cDraw() As Drawing.PointF = New Drawing.PointF(3) {}

        cDraw(0).X = CSng(statusEtc(3).X * mnPreviewScale)
        cDraw(0).Y = CSng(npPrinterHeight - statusEtc(3).Y * mnPreviewScale)

        cDraw(1).X = CSng(statusEtc(3).X * mnPreviewScale)
        cDraw(1).Y = CSng(npPrinterHeight - statusEtc(4).Y * mnPreviewScale)

        cDraw(2).X = CSng(statusEtc(4).X * mnPreviewScale)
        cDraw(2).Y = CSng(npPrinterHeight - statusEtc(4).Y * mnPreviewScale)

        cDraw(3).X = CSng(statusEtc(4).X * mnPreviewScale)
        cDraw(3).Y = CSng(npPrinterHeight - statusEtc(3).Y * mnPreviewScale)

        '線の描画
        Call SaveFileDxfLine(sw, "3WAKU", "CONTINUOUS", 7, cDraw(0).X, cDraw(0).Y, cDraw(1).X, cDraw(1).Y)
        ' The four lines close the rectangle, the last returning from corner 3 to corner 0.
        Call SaveFileDxfLine(sw, "3WAKU", "CONTINUOUS", 7, cDraw(1).X, cDraw(1).Y, cDraw(2).X, cDraw(2).Y)
        Call SaveFileDxfLine(sw, "3WAKU", "CONTINUOUS", 7, cDraw(2).X, cDraw(2).Y, cDraw(3).X, cDraw(3).Y)
        Call SaveFileDxfLine(sw, "3WAKU", "CONTINUOUS", 7, cDraw(3).X, cDraw(3).Y, cDraw(0).X, cDraw(0).Y)

        Dim Juni As Integer

        '図面情報から差し込みを行う
        For Juni = 0 To WakuXml.InputCount - 1
            ' cDraw is reused as the output buffer from here on, so the corner values above are no
            ' longer needed once the outline is written.
            Call WakuXml(Juni).GetDrawTextPoint(cDraw, statusEtc(4).X, statusEtc(4).Y, TextFont, 0)

            '表示

            NowString = WakuXml(Juni).text
            'SetDrwCodeを拡張して座標取得で使いまわす
            '行を書く
            cDraw(0).Y += GetTextHeightMM(NowString, TextFont)
            ' The height is measured in page units and then scaled the same way as the position.
            NowTextHeight = GetTextHeightMM(NowString, TextFont) * CSng(previewInputScale) / 1000 * 1000
            Call SaveFileDxfText(sw, "3WAKU", 7, cDraw(0).X * mnPreviewScale, npPrinterHeight - cDraw(0).Y * mnPreviewScale, NowTextHeight, NowString, 0)
        Next Juni
        '文字を描画
        For Juni = 0 To WakuXml.TextCount - 1
            ' Text items are handled exactly like the input items above, one text height lower and
            ' unrotated.
            Call WakuXml.TextData(Juni).GetDrawTextPoint(cDraw, statusEtc(4).X, statusEtc(4).Y, TextFont, 0)

            NowString = WakuXml.TextData(Juni).text
            'SetDrwCodeを拡張して座標取得で使いまわす

            '行を書く
            cDraw(0).Y += GetTextHeightMM(NowString, TextFont)
            NowTextHeight = GetTextHeightMM(NowString, TextFont) * CSng(previewInputScale) / 1000 * 1000
            Call SaveFileDxfText(sw, "3WAKU", 7, cDraw(0).X * mnPreviewScale, npPrinterHeight - cDraw(0).Y * mnPreviewScale, NowTextHeight, NowString, 0)
        Next Juni
        '線を描く
        For Juni = 0 To WakuXml.LineCount - 1
            ' Line items are joined point to point. The length checks below apply to whatever
            ' array the call leaves in cDraw.
            Call WakuXml.LineData(Juni).GetDrawLinePoint(cDraw, statusEtc(4).X, statusEtc(4).Y, 0)

            Call SaveFileDxfLine(sw, "3WAKU", "CONTINUOUS", 7, cDraw(0).X * mnPreviewScale, npPrinterHeight - cDraw(0).Y * mnPreviewScale, cDraw(1).X * mnPreviewScale, npPrinterHeight - cDraw(1).Y * mnPreviewScale)
            If cDraw.Length > 2 Then
                Call SaveFileDxfLine(sw, "3WAKU", "CONTINUOUS", 7, cDraw(1).X * mnPreviewScale, npPrinterHeight - cDraw(1).Y * mnPreviewScale, cDraw(2).X * mnPreviewScale, npPrinterHeight - cDraw(2).Y * mnPreviewScale)
            End If
            If cDraw.Length > 3 Then
                Call SaveFileDxfLine(sw, "3WAKU", "CONTINUOUS", 7, cDraw(2).X * mnPreviewScale, npPrinterHeight - cDraw(2).Y * mnPreviewScale, cDraw(3).X * mnPreviewScale, npPrinterHeight - cDraw(3).Y * mnPreviewScale)
            End If
        Next Juni
' This cleanup is shared by the normal path and the error path.
L0:
        If GraphicPen IsNot Nothing Then
            GraphicPen.Dispose()
        End If
        If GraphicBrush IsNot Nothing Then
            GraphicBrush.Dispose()
        End If
        If TextFont IsNot Nothing Then
            TextFont.Dispose()
        End If


        'エラーチェック
        If Err.Number <> 0 Then
            Call ErrorShori("frmMake-DrawPicWaku")
            Exit Sub
        End If


    End Sub
    ''' <summary>
    ''' タイトルをdxfファイルに書き込む
    ''' </summary>
    Private Sub SaveFileDxfTitle(ByRef sw As StreamWriter)

        'ｆrmPreviewサイズのA4サイズに描く為の縮尺（虚像）
        Dim npPrinterHeight As Integer = CInt(IIf(frmPreview.prnSetup.PageSettings.Landscape, frmPreview.prnSetup.PageSettings.PaperSize.Width, frmPreview.prnSetup.PageSettings.PaperSize.Height) * gwConvertInchToMm * CDbl(previewInputScale) / 1000 * 1000)

        ' Writes each title from statusTitle(1) to statusTitle(titleCount) as one unrotated TEXT
        ' entity on layer 2TITLE, and adds a LINE under it when underline is set.
        Dim mnPreviewScale As Double = CDbl(previewInputScale)

        Dim TextTokijikan As String
        Dim lngTextY As Double
        Dim TitleHaba As Double
        Dim TextX As Double
        Dim TextY As Double
        Dim Mode As Integer = 7

        'フォントの設定
        Dim GraphicPen As System.Drawing.Pen = Nothing
        Dim GraphicBrush As System.Drawing.Brush = Nothing
        Dim TextFont As System.Drawing.Font = Nothing

        Dim TitleSize As Single
        Dim TextTitle As Single

        For ddx As Integer = 1 To titleCount
            '選択されたタイトルの文字の大きさ
            TitleSize = statusTitle(ddx).FontSize
            '選択されたタイトルの線の太さ
            TextTitle = CSng(gwLineWidth * printPaperScale)
            'フォントの作成
            Dim TextFontStyle = New FontStyle()
            If statusTitle(ddx).FontStrikethrough = True Then
                TextFontStyle = TextFontStyle Or FontStyle.Strikeout
            End If
            If statusTitle(ddx).FontBold = True Then
                TextFontStyle = TextFontStyle Or FontStyle.Bold
            End If
            If statusTitle(ddx).FontItalic = True Then
                TextFontStyle = TextFontStyle Or FontStyle.Italic
            End If
            If statusTitle(ddx).FontUnderline = True Then
                TextFontStyle = TextFontStyle Or FontStyle.Underline
            End If
            ' The font is rebuilt for each title from its own name, size and style flags, and only
            ' used to measure the text.
            TextFont = New Font(statusTitle(ddx).FontName, TitleSize, TextFontStyle)

            GraphicBrush = New SolidBrush(ColorTranslator.FromOle(statusTitle(ddx).FontColor))

            ' Titles are numbered from 1, and each is placed at its page position, flipped like
            ' every other part, its baseline one text height below that position.
            TextX = statusTitle(ddx).X * mnPreviewScale
            TextY = npPrinterHeight - statusTitle(ddx).Y * mnPreviewScale

            ' Sonota is the string that is written out. Both its measured height and its underline
            ' width come from it.
            TextTokijikan = statusTitle(ddx).Sonota
            ' The height is in the same scaled units as the positions, and it serves both as the
            ' DXF text height and as the downward shift of the baseline.
            lngTextY = GetTextHeightMM(TextTokijikan, TextFont) * CSng(previewInputScale) / 1000 * 1000
            TextY = TextY - lngTextY

            Call SaveFileDxfText(sw, "2TITLE", 7, TextX, TextY, lngTextY, TextTokijikan, 0)

            ' A DXF TEXT entity carries no underline, so an underline flag is reproduced as a
            ' separate line.
            If statusTitle(ddx).FontUnderline = True Then
                TitleHaba = GetTextWidthMM(TextTokijikan, TextFont) * CSng(previewInputScale) / 1000 * 1000     '文字入力

                ' The line runs the measured text width, one tenth of the text height below the
                ' baseline. For example, text 50 wide and 10 high at (100, 200) gives a line from
                ' (100, 199) to (150, 199).
                Call SaveFileDxfLine(sw, "2TITLE", "CONTINUOUS", 7, TextX, TextY - (lngTextY / 10), TextX + TitleHaba, TextY - (lngTextY / 10))

            End If
        Next ddx

    End Sub

End Class
