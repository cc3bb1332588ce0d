Imports System.Diagnostics
Imports System.Text
Imports NPOI.HSSF.UserModel

''' <summary>
''' ファイル出力 on the print layout: a sheet with two triangles (10, 8, 6 and 6, 5, 5 on the
''' 6 m side, 24 + 12 = 36 ㎡) and a title of its own, written as PDF, DXF and .xls and read back.
''' </summary>
<Collection("App")>
Public Class ExportTests
    Implements IDisposable
    Private ReadOnly App As AppFixture
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "heron-export-" & Guid.NewGuid().ToString("N"))
    Private Const Title As String = "試験図面"

    Public Sub New(app As AppFixture)
        Me.App = app
        Directory.CreateDirectory(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    <Fact>
    Public Sub PdfHoldsTrianglesTablesAndTitle()
        Dim target = MakeSheetAndExport("cmdSavePdf", "plan.pdf")
        Dim text = PdfText(target)
        Assert.Contains(Title, text)
        Assert.Contains("総面積(㎡)", text)
        Assert.Contains("36.00", text)
        Assert.Contains("24.00", text)
        Assert.Contains("(2)", text)
        Assert.Contains("作成した", App.Messages.Last())
        Assert.Equal(target, App.Run(Function() gsPdfFilePath.Replace("\", "/")))
    End Sub

    <Fact>
    Public Sub DxfHoldsTrianglesTablesAndTitle()
        Dim dxf = ReadDxf(MakeSheetAndExport("cmdSaveDxf", "plan.dxf"))
        Dim texts = dxf.Entities.Where(Function(e) e("0") = "TEXT").ToList()
        Assert.Contains(Title, texts.Select(Function(e) e("1")))
        Assert.Contains("総面積(㎡)", texts.Select(Function(e) e("1")))
        Assert.Equal(3, texts.Where(Function(e) e("1") = "36.00").Count())
        ' 3 lines a triangle on layer 0LINES; no handles shared by the entities
        Assert.Equal(6, dxf.Entities.Where(Function(e) e("0") = "LINE" AndAlso e("8") = "0LINES").Count())
        Assert.DoesNotContain(dxf.Entities, Function(e) e.ContainsKey("5"))
        ' the title's baseline is one text height below its place on the sheet
        Dim t = texts.Single(Function(e) e("8") = "2TITLE")
        Dim top = App.Run(Function() dxf.Max.Y - statusTitle(1).Y * previewInputScale)
        Assert.InRange(CDbl(t("20")) + CDbl(t("40")), top - 1, top + 1)
    End Sub

    <Fact>
    Public Sub DxfOfPortraitSheetKeepsTheSheetInItsExtents()
        MakeSheet()
        App.WithDialogs(Sub() AppFixture.Ctl(Of Button)(frmPreviewOperate, "cmdFunctionPaper").PerformClick(),
                    ("FormDialogPrinterSetting", Sub(f)
                                                     AppFixture.Ctl(Of RadioButton)(f, "optPort").Checked = True
                                                     AppFixture.Ctl(Of Button)(f, "cmdOK").PerformClick()
                                                 End Sub))
        Dim target = Path.Combine(Dir, "portrait.dxf")
        SaveOther("cmdSaveDxf", target)
        Dim dxf = ReadDxf(target)
        ' the paper's short side across, its long side up, in mm on the ground at 1:200
        Dim paper = App.Run(Function() frmPreview.prnSetup.PageSettings.PaperSize)
        Assert.Equal(paper.Width * 0.254 * 200, dxf.Max.X, 0)
        Assert.Equal(paper.Height * 0.254 * 200, dxf.Max.Y, 0)
        Dim frame = dxf.Entities.Where(Function(e) e("8") = "3WAKU" AndAlso e("0") = "LINE").Take(4).
            SelectMany(Function(e) {CDbl(e("20")), CDbl(e("21"))}).ToList()
        Assert.All(frame, Sub(y) Assert.InRange(y, 0, dxf.Max.Y + 1))
        Assert.InRange(frame.Max() - frame.Min(), dxf.Max.Y * 0.9, dxf.Max.Y)
    End Sub

    ''' <summary>The ENTITIES of a DXF file (Shift_JIS) as group code to value, and $EXTMAX.</summary>
    Private Shared Function ReadDxf(file As String) As (Entities As List(Of Dictionary(Of String, String)), Max As PointF)
        Dim lines = IO.File.ReadAllLines(file, Encoding.GetEncoding(932))
        Dim pairs = Enumerable.Range(0, lines.Length \ 2).Select(Function(i) (Code:=lines(2 * i).Trim(), Value:=lines(2 * i + 1))).ToList()
        Dim ext = pairs.FindIndex(Function(p) p.Value = "$EXTMAX")
        Dim entities As New List(Of Dictionary(Of String, String))
        For Each p In pairs.SkipWhile(Function(q) q.Value <> "ENTITIES").Skip(1).TakeWhile(Function(q) q.Value <> "ENDSEC")
            If p.Code = "0" Then entities.Add(New Dictionary(Of String, String))
            entities.Last()(p.Code) = p.Value
        Next
        Assert.Equal("EOF", lines.Last())
        Return (entities, New PointF(CSng(pairs(ext + 1).Value), CSng(pairs(ext + 2).Value)))
    End Function

    <Fact>
    Public Sub XlsHoldsTheAreaTables()
        Dim target = MakeSheetAndExport("cmdSaveXls", "plan.xls")
        Using fs = File.OpenRead(target)
            Dim sheet = New HSSFWorkbook(fs).GetSheetAt(0)
            Dim cell = Function(r As Integer, c As Integer) sheet.GetRow(r).GetCell(c).StringCellValue
            Assert.Equal("面積表", sheet.SheetName)
            Assert.Equal("総括表", cell(1, 8))
            Assert.Equal("図面名称", cell(1, 1))
            Assert.Equal({"No.", "斜辺ａ", "斜辺ｂ", "斜辺ｃ", "面積"}, Enumerable.Range(1, 5).Select(Function(c) cell(2, c)).ToArray())
            Assert.Equal({"(2)", "6.00", "5.00", "5.00", "12.00"}, Enumerable.Range(1, 5).Select(Function(c) cell(4, c)).ToArray())
            Assert.Equal("36.00", cell(5, 5))
            Assert.Equal({"総面積(㎡)", "36.00"}, {cell(4, 9), cell(4, 10)})
            Dim st = sheet.GetRow(4).GetCell(5).CellStyle
            Assert.Equal(NPOI.SS.UserModel.HorizontalAlignment.Right, st.Alignment)
            Assert.Equal(NPOI.SS.UserModel.BorderStyle.Hair, st.BorderTop)
            Assert.Equal("ＭＳ ゴシック", st.GetFont(sheet.Workbook).FontName)
        End Using
    End Sub

    ''' <summary>
    ''' A target that cannot be written (a folder of that name, made once the save dialog has
    ''' taken the name): the PDF writer says it is in use and Cancel gives up; the DXF writer
    ''' reports the error and logs it. Neither remembers the path.
    ''' </summary>
    <Fact>
    Public Sub TargetThatCannotBeWrittenIsLeftAlone()
        MakeSheet()
        For Each t In {("cmdSavePdf", "busy.pdf"), ("cmdSaveDxf", "busy.dxf")}
            Dim target = Path.Combine(Dir, t.Item2)
            Dim before = App.Run(Function() gsPdfFilePath & "|" & gsDxfFilePath)
            App.Answer(DialogResult.Cancel)
            SaveOther(t.Item1, target, Sub() Directory.CreateDirectory(target))
            Assert.True(Directory.Exists(target))
            Assert.Equal(before, App.Run(Function() gsPdfFilePath & "|" & gsDxfFilePath))
            If t.Item1 = "cmdSavePdf" Then
                Assert.Equal(2, App.Messages.Count)
                Assert.StartsWith("保存先のファイルが使用中で保存できません。", App.Messages(0))
                Assert.Equal("ファイル出力を中止します。", App.Messages(1))
            Else
                Assert.Contains("発生場所：ClassFileSaveDxf-FileSave", Assert.Single(App.Messages))
                Assert.Contains("ClassFileSaveDxf-FileSave", File.ReadAllText(gsAppPath & ErrorFile))
                File.Delete(gsAppPath & ErrorFile)
            End If
        Next
    End Sub

    Private Function MakeSheetAndExport(button As String, name As String) As String
        MakeSheet()
        Dim target = Path.Combine(Dir, name)
        App.Answer(DialogResult.No)
        SaveOther(button, target)
        Assert.True(File.Exists(target), name & " not written")
        Return target
    End Function

    ''' <summary>The two triangles on the drawing-input screen, then the print layout with every part shown and the title set.</summary>
    Private Sub MakeSheet()
        App.FirstTriangle("10", "8", "6")
        App.Run(Sub()
                    ' the next triangle on the selected side (Enter, as a click on it)
                    frmMake.BranchOperation(Keys.Enter, 0)
                    AppFixture.Ctl(Of TextBox)(frmMakeOperate, "txtAka").Text = "5"
                    AppFixture.Ctl(Of TextBox)(frmMakeOperate, "txtAo").Text = "5"
                    AppFixture.Ctl(Of Button)(frmMakeOperate, "cmdInputSankakuValueOK").PerformClick()
                End Sub)
        Assert.Equal("36.00", App.Run(Function() HyouSoukatu.Total))
        ' the print layout; its first visit asks for the paper, which is kept
        App.WithDialogs(Sub() AppFixture.Ctl(Of Button)(frmMakeOperate, "cmdFunctionPrint").PerformClick(),
                    ("FormDialogPrinterSetting", Sub(f) AppFixture.Ctl(Of Button)(f, "cmdOK").PerformClick()))
        App.Run(Sub()
                    ' The layout's boxes toggle their part's bit; one that shows its part unprinted is clicked.
                    For Each part In {("chkZumenVisible", 1), ("chkHyouVisible", 2), ("chkScaleVisible", 4), ("chkHouiVisible", 8), ("chkWakuVisible", 16), ("chkTitleVisible", 64)}
                        Dim box = AppFixture.Ctl(Of CheckBox)(frmPreviewOperate, part.Item1)
                        If (gePrintStatus And part.Item2) = 0 Then box.Checked = Not box.Checked
                    Next
                    Dim grid = AppFixture.Ctl(Of C1.Win.C1FlexGrid.C1FlexGrid)(frmPreviewOperate, "gridTitle")
                    AppFixture.EditCell(grid, 0, 0, Title)
                End Sub)
        Assert.Equal({"95", Title}, App.Run(Function() New String() {CStr(gePrintStatus And 95), statusTitle(1).Sonota}))
    End Sub

    ''' <summary>ファイル出力, the format's button, then the save dialog with the target path (and saved, as it closes).</summary>
    Private Sub SaveOther(button As String, target As String, Optional saved As Action = Nothing)
        App.WithDialogs(Sub() AppFixture.Ctl(Of Button)(frmPreviewOperate, "cmdFunctionSaveFileOther").PerformClick(),
                    ("FormDialogSaveOther", Sub(f) AppFixture.Ctl(Of Button)(f, button).PerformClick()),
                    ("DialogForm", Sub(f)
                                       AppFixture.AnswerFileDialog(f, target)
                                       saved?.Invoke()
                                   End Sub))
    End Sub

    Private Shared Function PdfText(file As String) As String
        Dim psi As New ProcessStartInfo("pdftotext", """" & file & """ -") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Encoding.UTF8}
        Using p = Process.Start(psi)
            Dim text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function
End Class
