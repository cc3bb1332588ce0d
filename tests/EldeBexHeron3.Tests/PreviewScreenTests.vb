Imports System.Text.RegularExpressions
Imports C1.Win.C1FlexGrid

''' <summary>
''' The print-layout screen, each job from its button on a document made on the drawing-input
''' screen: drawing 1 (20/16/12 m, 96 ㎡) and drawing 2 (10/8/6 m, 24 ㎡). Printing goes to the
''' cups-pdf queue. HeronZukei.xml and HeronSetting.xml are restored afterwards.
''' </summary>
<Collection("App")>
Public Class PreviewScreenTests
    Implements IDisposable

    ''' <summary>
    ''' Fixture shared by the "App" collection. Every read or write of forms and globals below goes
    ''' through App.Run, and the waits poll through it.
    ''' </summary>
    Private ReadOnly App As AppFixture
    ''' <summary>
    ''' Field initializers run before the constructor body, so these byte snapshots are taken before
    ''' OpenLayout or any test saves a template or font. Dispose writes them back.
    ''' </summary>
    Private ReadOnly mZukei As Byte() = File.ReadAllBytes(gsAppPath & "HeronZukei.xml")
    Private ReadOnly mSetting As Byte() = File.ReadAllBytes(gsSettingPath)

    ''' <summary>The paper and orientation 用紙設定 offered on the first entry.</summary>
    Private ReadOnly mOffered As String

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts from its own two-drawing
    ''' document already on the layout screen. mOffered keeps the paper and orientation the dialog
    ''' showed on that entry.
    ''' </summary>
    Public Sub New(app As AppFixture)
        Me.App = app
        mOffered = OpenLayout()
    End Sub

    Private Sub Closed(f As Form)
        ' Polls until the form reports not visible, which is how the tests know a modal dialog has
        ' finished closing before they read state it changed.
        AppFixture.Wait(Function() Not App.Run(Function() f.Visible))
    End Sub

    ''' <summary>Clicks a button whose handler opens a modal dialog, so the click is queued.</summary>
    Private Shared Sub Modal(f As Form, button As String)
        ' BeginInvoke only posts the click, so the caller returns while the dialog's modal loop
        ' runs. A PerformClick made directly inside App.Run would not return until the dialog
        ' closed, and App.Dialog could never reach it.
        frmMain.BeginInvoke(New Action(Sub() AppFixture.Ctl(Of Button)(f, button).PerformClick()))
    End Sub

    Private Shared Function Op(Of T As Control)(name As String) As T
        ' Looks a control up by name on the preview operation panel, where all the layout panels
        ' and function buttons live.
        Return AppFixture.Ctl(Of T)(frmPreviewOperate, name)
    End Function

    Private Shared Sub Click(name As String)
        Op(Of Button)(name).PerformClick()
    End Sub

    Private Shared Sub Panel(radio As String)
        Op(Of RadioButton)(radio).Checked = True
    End Sub

    Private Shared Function Total() As String
        Dim g = Op(Of C1FlexGrid)("gridSoukatu")
        ' The last row of gridSoukatu is the summary total and column 4 its area. For example, it
        ' reads "120.00" for drawings of 96 and 24, and "72.00" once drawing 2 is deducted.
        Return CStr(g(g.Rows.Count - 1, 4))
    End Function

    ''' <summary>Presses, moves and releases the left button on the sheet (pixels).</summary>
    Private Shared Sub Drag(x As Single, y As Single, dx As Integer, dy As Integer)
        ' Raises press, move and release in that order. Press is at the start point, and move and
        ' release are both at the offset. With (0, 0) the part is pressed and released without
        ' moving, which the tests use to open a part's panel. x and y are rounded to whole pixels
        ' by CInt before the offsets are added.
        For Each ev In {("Down", 0, 0), ("Move", dx, dy), ("Up", dx, dy)}
            AppFixture.Raise(frmPreview.picPreview, "OnMouse" & ev.Item1, New MouseEventArgs(MouseButtons.Left, 1, CInt(x) + ev.Item2, CInt(y) + ev.Item3, 0))
        Next
    End Sub

    ''' <summary>Sheet pixels per paper millimetre.</summary>
    Private Shared Function Px() As Single
        ' Part positions are held in paper millimetres: the frame corner is checked as 10 mm from
        ' the paper width. Multiplying a position by this gives the pixel point on picPreview
        ' where Drag must press to hit the part. A millimetre change times this gives the pixel
        ' distance dragged.
        Return CSng(printPaperScale / gwConvertPixelToMm)
    End Function

    ''' <summary>
    ''' Types three side lengths, then clicks OK and cmdInputStartValueRed. By Heron's formula,
    ''' 20/16/12 gives s = 24 and √(24·4·8·12) = √9216 = 96. 10/8/6 gives s = 12 and √(12·2·4·6) =
    ''' √576 = 24.
    ''' </summary>
    Private Sub Triangle(a As String, b As String, c As String)
        App.Run(Sub()
                    AppFixture.Ctl(Of TextBox)(frmMakeOperate, "txtInputStartValueTeihen").Text = a
                    AppFixture.Ctl(Of TextBox)(frmMakeOperate, "txtInputStartValueAka").Text = b
                    AppFixture.Ctl(Of TextBox)(frmMakeOperate, "txtInputStartValueAo").Text = c
                    AppFixture.Ctl(Of Button)(frmMakeOperate, "cmdInputStartValueOK").PerformClick()
                    AppFixture.Ctl(Of Button)(frmMakeOperate, "cmdInputStartValueRed").PerformClick()
                End Sub)
    End Sub

    ''' <summary>
    ''' Makes the two-drawing document and enters the screen from 印刷レイアウト画面へ; the first
    ''' entry opens 用紙設定, which is accepted as offered. Returns the offered paper and orientation.
    ''' </summary>
    Private Function OpenLayout() As String
        App.NewDocument()
        App.Run(Sub() AppFixture.Ctl(Of Button)(frmMakeOperate, "cmd3ButtonA").PerformClick())
        Triangle("20", "16", "12")
        App.Run(Sub()
                    ' Switching to the group list and adding a new entry makes the second triangle
                    ' start drawing 2 instead of joining drawing 1, so the summary later has two
                    ' rows: 96 and 24.
                    AppFixture.Ctl(Of RadioButton)(frmMakeOperate, "radioSelecterGunList").Checked = True
                    AppFixture.Ctl(Of Button)(frmMakeOperate, "cmdSankakuAddNew").PerformClick()
                End Sub)
        Triangle("10", "8", "6")
        ' gbLayouted is cleared before entering, which is the state in which the entry opens 用紙設定
        ' and mOffered gets a value.
        App.Run(Sub() gbLayouted = False)
        Modal(frmMakeOperate, "cmdFunctionPrint")
        Dim dlg = App.Dialog("FormDialogPrinterSetting")
        Dim offered = App.Run(Function()
                                  ' Reads the dialog before OK closes it. The string is the size
                                  ' text, a space and the landscape flag, e.g. "A3 True" for A3
                                  ' landscape.
                                  Dim s = AppFixture.Ctl(Of ComboBox)(dlg, "cboSize").Text & " " & AppFixture.Ctl(Of RadioButton)(dlg, "optLand").Checked.ToString()
                                  AppFixture.Ctl(Of Button)(dlg, "cmdOK").PerformClick()
                                  Return s
                              End Function)
        ' Both conditions are awaited: the global screen switch and the panel actually being
        ' shown. Tests begin by touching frmPreviewOperate controls, so neither alone is enough.
        AppFixture.Wait(Function() App.Run(Function() geShowForm = genumTargetForm.ePreview AndAlso frmPreviewOperate.Visible))
        Return offered
    End Function

    Private Shared ReadOnly PdfDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    Private Shared Function PdfFiles() As String()
        ' A missing folder gives an empty list, so the "before" set in Print works even before the
        ' first PDF has ever been written.
        Return If(Directory.Exists(PdfDir), Directory.GetFiles(PdfDir, "*.pdf"), New String() {})
    End Function

    ''' <summary>Clicks 印刷, answers the print dialog with OK and returns the new PDF's text with word boxes.</summary>
    Private Function Print() As String
        ' Files present before the click are taken out with Except, so only the PDF made by this
        ' print is read, even if old PDFs lie in the folder.
        Dim before = PdfFiles()
        Modal(frmPreviewOperate, "cmdFunctionPrint")
        Dim dlg = App.Dialog("Print")
        ' The print dialog's OK button is found by its caption, since it is looked up among the
        ' dialog's buttons rather than by name.
        App.Run(Sub() dlg.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
        Dim text = ""
        ' The PDF may appear before it is fully written. Output without a closing </page> counts
        ' as not ready and the poll retries. The file is deleted only once read in full, so a
        ' later Print never counts it again.
        AppFixture.Wait(Function()
            Dim pdf = PdfFiles().Except(before).FirstOrDefault()
            If pdf Is Nothing Then Return False
            Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-bbox """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If Not text.Contains("</page>") Then Return False
            File.Delete(pdf)
            Return True
        End Function, 600)
        Return text
    End Function

    ''' <summary>The left edge (pt) of a word in pdftotext -bbox output, or -1.</summary>
    Private Shared Function WordX(bbox As String, word As String) As Double
        ' Captures xMin of the first word element whose whole text equals the word, escaped so
        ' dots or brackets match literally. A missing word gives -1, which falls outside any
        ' InRange check.
        Dim m = Regex.Match(bbox, "<word xMin=""([0-9.]+)""[^>]*>" & Regex.Escape(word) & "</word>")
        Return If(m.Success, Double.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture), -1)
    End Function

    <Fact>
    Public Sub PaperSetupSetsTheSheetAndKeepsTheFrameToTheEdges()
        ' The first entry on a new document offers A3 landscape.
        Assert.Equal("A3 True", mOffered)
        ' Only the title X (before(1)) is compared later. It must stay put when the paper changes.
        Dim before = App.Run(Function() New Single() {statusEtc(4).X, statusTitle(1).X})
        ' Changes paper through the dialog, waits for it to close, and returns printPaperScale.
        ' The last check compares the scales two paper choices produce.
        Dim paper = Function(size As String, orientation As String)
                        Modal(frmPreviewOperate, "cmdFunctionPaper")
                        Dim dlg = App.Dialog("FormDialogPrinterSetting")
                        App.Run(Sub()
                                    AppFixture.Ctl(Of ComboBox)(dlg, "cboSize").SelectedItem = size
                                    AppFixture.Ctl(Of RadioButton)(dlg, orientation).Checked = True
                                    AppFixture.Ctl(Of Button)(dlg, "cmdOK").PerformClick()
                                End Sub)
                        Closed(dlg)
                        Return App.Run(Function() printPaperScale)
                    End Function
        paper("A4", "optPort")
        Dim after = App.Run(Function()
                                Dim sz As SizeF
                                frmPreview.GetPaperSizeMM(sz)
                                ' Collects paper name, landscape flag, rounded size in mm, the
                                ' frame corner's distance from the right edge, title X, and
                                ' whether the sheet picture is taller than wide.
                                Return New Object() {frmPreview.prnSetup.PageSettings.PaperSize.PaperName, frmPreview.prnSetup.PageSettings.Landscape,
                                                     Math.Round(sz.Width), Math.Round(sz.Height), sz.Width - statusEtc(4).X, statusTitle(1).X,
                                                     frmPreview.picPreview.Width < frmPreview.picPreview.Height}
                            End Function)
        ' A4 portrait; the frame corner keeps its 10 mm from the right edge, the title its place.
        Assert.Equal(New Object() {"A4", False, 210.0, 297.0}, after.Take(4).ToArray())
        ' Precision 1 compares after rounding to one decimal place. So the corner keeps 10 mm from
        ' the new 210 mm edge rather than its old X.
        Assert.Equal(10, CSng(after(4)), 1)
        Assert.Equal(before(1), CSng(after(5)))
        Assert.True(CBool(after(6)))
        ' Ledger is defined wider than tall: turned, it is the same sheet as Tabloid upright.
        Assert.Equal(paper("Tabloid", "optPort"), paper("Ledger", "optLand"))
    End Sub

    <Fact>
    Public Sub PrintSendsOnePageWithDrawingTablesAndTitle()
        Dim titleX = App.Run(Function()
                                 ' Sets a title text whose first word, SAMPLE, can be found in the
                                 ' PDF to check the title's position.
                                 statusTitle(1).Sonota = "SAMPLE TITLE 2024"
                                 Return statusTitle(1).X
                             End Function)
        Dim pdf = Print()
        ' A3 landscape; the summary total 96 + 24, a scale mark and the title, which sits at its own place.
        Assert.Contains("<page width=""1190", pdf)
        Assert.Contains(">120.00</word>", pdf)
        Assert.Contains(">96.00</word>", pdf)
        Assert.Contains(">24.00</word>", pdf)
        Assert.Contains(">10.0</word>", pdf)
        Assert.Contains(">TITLE</word>", pdf)
        ' Converts the title's mm position to points, mm / 25.4 × 72, with 3 pt either way. For
        ' instance, 30 mm → 85.04 pt, so SAMPLE must start between 82.04 and 88.04.
        Assert.InRange(WordX(pdf, "SAMPLE"), titleX / 25.4 * 72 - 3, titleX / 25.4 * 72 + 3)
    End Sub

    <Fact>
    Public Sub PreviewInStaffModeThenPrintStillPrints()
        App.Run(Sub()
                    ' Staff mode and the visible preview button are both needed to reach the
                    ' preview. Finally puts both back, because the globals outlive this instance.
                    gbStaffMode = True
                    Op(Of Button)("cmdFunctionPreview").Visible = True
                End Sub)
        Try
            Modal(frmPreviewOperate, "cmdFunctionPreview")
            AppFixture.Wait(Function() App.Run(Function() frmPreview.preDialog.Visible))
            ' The dialog has drawn the page once its preview controller is on the document.
            AppFixture.Wait(Function() App.Run(Function() frmPreview.p.PrintController.GetType().Name <> "StandardPrintController"))
            ' The preview dialog is closed and awaited before printing, so Print's modal click
            ' does not queue behind it. The print must still carry the 120.00 total.
            App.Run(Sub() frmPreview.preDialog.Close())
            Closed(frmPreview.preDialog)
            Assert.Contains(">120.00</word>", Print())
        Finally
            App.Run(Sub()
                        gbStaffMode = False
                        Op(Of Button)("cmdFunctionPreview").Visible = False
                    End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub PartsAreDraggedOnTheSheetAndPutBack()
        ' The reads and drags happen in one App.Run, so each "before" position and its drag see
        ' the same state.
        Dim r = App.Run(Function()
                            Dim k = Px()
                            Dim t0 = statusTitle(1).X
                            ' Presses on the title's own pixel point and drags 40 right and 20
                            ' down. The X change in mm times Px must give back 40 pixels.
                            Drag(statusTitle(1).X * k, statusTitle(1).Y * k, 40, 20)
                            Dim moved = statusTitle(1).X - t0
                            Dim e4 = statusEtc(4).X
                            Drag(statusEtc(4).X * k, statusEtc(4).Y * k, -30, 0)
                            Dim frame = statusEtc(4).X - e4
                            ' A press without moving opens the part's panel.
                            Drag(statusEtc(1).X * k, statusEtc(1).Y * k, 0, 0)
                            ' The zero-length press on statusEtc(1) leaves the panel in eScale
                            ' mode, the scale part's panel.
                            Dim mode = frmPreviewOperate.geShowMode
                            Dim z = statusZumen(1).X
                            Drag(statusZumen(1).X * k, statusZumen(1).Y * k, 25, 0)
                            Dim zumen = statusZumen(1).X - z
                            Panel("radioSelecterTitle")
                            ' Puts the title back to its initial place, which r(4) checks as 70 %
                            ' of the paper width. On A3 landscape that is 420 × 0.7 = 294 mm,
                            ' within two decimals.
                            Click("cmdTitleInitLocation")
                            Dim sz As SizeF
                            frmPreview.GetPaperSizeMM(sz)
                            Return New Object() {moved * k, frame * k, mode, zumen * k, statusTitle(1).X - sz.Width * 0.7F}
                        End Function)
        Assert.Equal(40, CSng(r(0)), 0)
        Assert.Equal(-30, CSng(r(1)), 0)
        Assert.Equal(FormPreviewOperate.genumShowMode.eScale, r(2))
        Assert.Equal(25, CSng(r(3)), 0)
        Assert.Equal(0, CSng(r(4)), 2)
    End Sub

    <Fact>
    Public Sub LabelOfADrawingsLastTriangleStaysWhereDropped()
        ' Drawing 2 is turned, so the label of triangle 1 (the last of drawing 1) must be measured
        ' against drawing 1, not drawing 2.
        Dim r = App.Run(Function()
                            Panel("radioSelecterGun")
                            ' Row 2 of the group grid selects drawing 2. Its angle is checked as
                            ' 90 after the slider moves.
                            Op(Of C1FlexGrid)("gridGunList").Row = 2
                            Op(Of TrackBar)("sliderGunAngle").Value = 90
                            ' The label point is used as sheet pixels directly: it goes to Drag
                            ' without Px, and the moves are compared as 12 and −16.
                            Dim x0 = Sankaku(1)(0), y0 = Sankaku(1).SLY(0)
                            Drag(x0, y0, 12, -16)
                            Return New Single() {statusZumen(2).Angle, Sankaku(1)(0) - x0, Sankaku(1).SLY(0) - y0}
                        End Function)
        Assert.Equal(90, r(0))
        Assert.Equal(12, r(1), 0)
        Assert.Equal(-16, r(2), 0)
    End Sub

    <Fact>
    Public Sub DrawingSettingsChangeTheDrawingAndTheSummary()
        Dim r = App.Run(Function()
                            Panel("radioSelecterGun")
                            Op(Of C1FlexGrid)("gridGunList").Row = 2
                            Op(Of TextBox)("txtGunName").Text = "LOT B"
                            ' optGunCalc2 marks drawing 2 as 控除 in the summary's first column. The
                            ' total drops from 120 to 96 − 24 = 72.00.
                            Op(Of RadioButton)("optGunCalc2").Checked = True
                            Op(Of RadioButton)("optGunDisplay1").Checked = True
                            Op(Of TrackBar)("sliderGunAngle").Value = 45
                            ' The style before the click is kept, so the fill-pattern click can be
                            ' checked as raising IroStyle by exactly 1.
                            Dim style = statusZumen(2).IroStyle
                            AppFixture.Raise(Op(Of PictureBox)("picGunFillPattern"), "OnClick", EventArgs.Empty)
                            Panel("radioSelecterZumen")
                            ' Bracket text "[]" turns triangle 1's number into "[1]" (Bangou0).
                            Op(Of TextBox)("txtZumenKakko").Text = "[]"
                            Op(Of ComboBox)("cboScaleValueInput").Text = "500"
                            ' Hiding the drawing clears bit 1 of gePrintStatus, checked as
                            ' gePrintStatus And 1 = 0.
                            Op(Of CheckBox)("chkZumenVisible").Checked = False
                            Panel("radioSelecterSoukatu")
                            Dim g = Op(Of C1FlexGrid)("gridSoukatu")
                            Return New Object() {statusZumen(2).Sonota, g(2, 1), g(2, 0), Total(), statusZumen(2).HyoujiSettei And 1, statusZumen(2).Angle,
                                                 statusZumen(2).IroStyle - style, Sankaku(1).Bangou0, previewInputScale, gePrintStatus And 1}
                        End Function)
        ' 控除 takes drawing 2 off the summary: 96 − 24.
        Assert.Equal(New Object() {"LOT B", "LOT B", "控除", "72.00", 1, 45, 1, "[1]", 500D, 0}, r)
    End Sub

    ''' <summary>Adds a rectangle through 控除項目の追加 and FormDialogKoujyo.</summary>
    Private Sub AddDeduction(a As String, b As String)
        ' The deduction dialog is modal, so the add button is clicked through Modal. Closed waits
        ' until the dialog is gone before the next addition.
        Modal(frmPreviewOperate, "cmdSoukatuAdd")
        Dim dlg = App.Dialog("FormDialogKoujyo")
        App.Run(Sub()
                    AppFixture.Ctl(Of TextBox)(dlg, "txtInput1").Text = a
                    AppFixture.Ctl(Of TextBox)(dlg, "txtInput2").Text = b
                    AppFixture.Ctl(Of Button)(dlg, "cmdOK").PerformClick()
                End Sub)
        Closed(dlg)
    End Sub

    <Fact>
    Public Sub AreaTablesLayoutAndDeductions()
        Dim layout = App.Run(Function()
                                 Panel("radioSelecterHyou")
                                 ' Table column and row sizes in mm: both tables report Col2Left
                                 ' 4, and RowHeight reads back 2.
                                 Op(Of TextBox)("txtMenseki0").Text = "4.0"
                                 Op(Of TextBox)("txtMenseki6").Text = "2.0"
                                 ' Index 1 gives HyouKazu 2; returning to index 0 gives 0, so the
                                 ' layout reverts.
                                 Op(Of ComboBox)("cboMensekiRetu").SelectedIndex = 1
                                 Dim one = HyouKazu
                                 Op(Of ComboBox)("cboMensekiRetu").SelectedIndex = 0
                                 ' Each table's start row is the one before it plus that table's rows.
                                 Dim starts = String.Join(",", Enumerable.Range(1, 3).Select(Function(i) statusHyou(i + 1).FromNum - statusHyou(i).FromNum))
                                 ' Start differences "3,3,4" match the row counts "3,3,4" of
                                 ' tables 1 and 2 and the summary, which shows each start is the
                                 ' one before plus its rows.
                                 Return New Object() {HyouPos(1).Col2Left, HyouPos(2).Col2Left, HyouPos(1).RowHeight, one, HyouKazu, starts, Hyou(1).Rows & "," & Hyou(2).Rows & "," & HyouSoukatu.Rows}
                             End Function)
        Assert.Equal(New Object() {4D, 4D, 2D, 2, 0, "3,3,4", "3,3,4"}, layout)

        App.Run(Sub() Panel("radioSelecterSoukatu"))
        ' 3 × 4.5 = 13.5 and 2 × 2 = 4, so the total becomes 120 − 13.5 − 4 = 102.50.
        AddDeduction("3", "4.5")
        AddDeduction("2", "2")
        Dim rows = App.Run(Function()
                               Dim g = Op(Of C1FlexGrid)("gridSoukatu")
                               Dim added = Total()
                               ' Rows 3 and 4 hold the two deductions in order of adding. Row 4
                               ' (2×2) moves up to row 3.
                               g.Row = 4
                               Click("cmdKoujyoSortUpper")
                               Dim order = CStr(g(3, 1)) & "/" & CStr(g(4, 1))
                               ' Row 3 is now the 2×2 rectangle. Its area set to 5 gives 120 −
                               ' 13.5 − 5 = 101.50, and column 5 takes a memo.
                               AppFixture.EditCell(g, 3, 4, "5")
                               AppFixture.EditCell(g, 3, 5, "memo")
                               Dim edited = Total()
                               ' Row 4 is now 3×4.5. Deleting it leaves one deduction and a total
                               ' of 120 − 5 = 115.00, both in the grid and in HyouSoukatu's last
                               ' row.
                               g.Row = 4
                               Click("cmdSoukatuDelete")
                               Return New Object() {added, order, edited, g(3, 5), HyouKoujyo.Rows, Total(), HyouSoukatu.Item(HyouSoukatu.Rows - 1).Total}
                           End Function)
        ' 120 − 13.5 − 4; the second moves up; its area edited to 5; the first deleted.
        Assert.Equal(New Object() {"102.50", "長方形(2×2)/長方形(3×4.5)", "101.50", "memo", 1, "115.00", "115.00"}, rows)
    End Sub

    <Fact>
    Public Sub DeductionFigureRefusesAnEmptyInput()
        App.Run(Sub() Panel("radioSelecterSoukatu"))
        Modal(frmPreviewOperate, "cmdSoukatuAdd")
        Dim dlg = App.Dialog("FormDialogKoujyo")
        ' Presets the answer for the message box the empty width raises, so the message is
        ' recorded and dismissed without a real click.
        App.Answer(DialogResult.OK)
        App.Run(Sub()
                    AppFixture.Ctl(Of TextBox)(dlg, "txtInput1").Text = "3"
                    AppFixture.Ctl(Of TextBox)(dlg, "txtInput2").Text = ""
                    AppFixture.Ctl(Of Button)(dlg, "cmdOK").PerformClick()
                End Sub)
        AppFixture.Wait(Function() App.Messages.Count > 0)
        Assert.Equal("横に数値を入力してください。", App.Messages.Single())
        ' After the message the dialog is still open, and nothing was added: the total stays
        ' 120.00 after Cancel.
        Assert.True(App.Run(Function() dlg.Visible))
        App.Run(Sub() AppFixture.Ctl(Of Button)(dlg, "cmdCancel").PerformClick())
        Closed(dlg)
        Assert.Equal("120.00", App.Run(Function() Total()))
    End Sub

    <Fact>
    Public Sub TitlesAreAddedEditedDeletedAndHidden()
        Dim r = App.Run(Function()
                            Panel("radioSelecterTitle")
                            Dim g = Op(Of C1FlexGrid)("gridTitle")
                            ' Adding a title makes two titles and two grid rows. The new title is
                            ' placed below the first (larger Y).
                            Click("cmdTitleAdd")
                            Dim added = New Object() {titleCount, g.Rows.Count, statusTitle(2).Y > statusTitle(1).Y}
                            AppFixture.EditCell(g, 1, 0, "SECOND")
                            Dim edited = statusTitle(2).Sonota
                            Dim place = New Single() {statusTitle(2).X, statusTitle(2).Y}
                            ' Deleting grid row 0 removes the first title. SECOND moves to index 1
                            ' and the count drops to 1.
                            g.Row = 0
                            Click("cmdTitleDelete")
                            ' The title that moved up is dragged away; the deleted place then picks nothing.
                            Dim k = Px()
                            Drag(statusTitle(1).X * k, statusTitle(1).Y * k, 0, -60)
                            Dim hit = frmPreview.GetSelectObjectStatus(place(0) * k, place(1) * k)
                            ' Hiding titles clears bit 64 of gePrintStatus.
                            Op(Of CheckBox)("chkTitleVisible").Checked = False
                            Return New Object() {added(0), added(1), added(2), edited, titleCount, g.Rows.Count, statusTitle(1).Sonota, hit, gePrintStatus And 64}
                        End Function)
        Assert.Equal(New Object() {2, 2, True, "SECOND", 1, 1, "SECOND", genumSelectObjectKind.eNone, 0}, r)
        ' A title wider than the 500-pixel measuring box is measured on one line: twice the text, twice the width.
        Dim widths = App.Run(Function()
                                 Using f As New Font(statusTitle(1).FontName, 12)
                                     ' 30 full-width characters are wide enough to exceed the
                                     ' measuring box. Doubling the text must about double the
                                     ' width: a ratio of 1.95 to 2.05 shows no wrap.
                                     Dim s = New String("国"c, 30)
                                     Return {GetTextWidthMM(s, f), GetTextWidthMM(s & s, f)}
                                 End Using
                             End Function)
        Assert.InRange(widths(1) / widths(0), 1.95F, 2.05F)
    End Sub

    <Fact>
    Public Sub ScaleAndNorthArrowFromTheirLists()
        Dim r = App.Run(Function()
                            Panel("radioSelecterScale")
                            ' The first list entries give Sonota "1" for both the scale and the
                            ' north arrow.
                            Op(Of ListBox)("listScale").SelectedIndex = 0
                            Op(Of TrackBar)("sliderScaleAngle").Value = 30
                            Op(Of CheckBox)("chkScaleVisible").Checked = False
                            Panel("radioSelecterHoui")
                            Op(Of ListBox)("listHoui").SelectedIndex = 0
                            Op(Of TrackBar)("sliderHouiAngle").Value = 90
                            ' The left point goes straight into the north arrow's X as 250 mm.
                            Op(Of TextBox)("txtPointLeft").Text = "250"
                            ' Hiding the scale and north arrow clears bits 4 and 8: gePrintStatus
                            ' And 12 = 0.
                            Op(Of CheckBox)("chkHouiVisible").Checked = False
                            Return New Object() {statusEtc(1).Sonota, statusEtc(1).Angle, ScaleXml.TextCount, statusEtc(2).Sonota, statusEtc(2).Angle,
                                                 HouiXml.LineCount, statusEtc(2).X, gePrintStatus And 12, statusEtc(1).FontName}
                        End Function)
        ' A new document takes the first scale and north arrow of the lists (S1: 5 texts, H1: 2 lines).
        ' Filling the scale panel changes no font, though ＭＳ 明朝 is not in this host's font list.
        Assert.Equal(New Object() {"1", 30, 5, "1", 90, 2, 250.0F, 0, "ＭＳ 明朝"}, r)
    End Sub

    <Fact>
    Public Sub FrameInputsPlaceAndTemplates()
        Dim r = App.Run(Function()
                            Panel("radioSelecterWaku")
                            ' Cell (1, 2) of the frame input grid feeds the first frame text.
                            ' txtPointRight sets the corner 20 mm from the paper's right edge.
                            AppFixture.EditCell(Op(Of C1FlexGrid)("gridWakuInput"), 1, 2, "TARO")
                            Op(Of TextBox)("txtPointRight").Text = "20"
                            Op(Of TextBox)("txtWakuWidth").Text = "0.5"
                            Dim sz As SizeF
                            frmPreview.GetPaperSizeMM(sz)
                            Return New Object() {WakuXml(0).Text, sz.Width - statusEtc(4).X, statusEtc(3).Sonota}
                        End Function)
        Assert.Equal(New Object() {"TARO", 20.0F, "0.5"}, r)

        ' 編集 → a line added → 別名保存: a new template in HeronZukei.xml and in the list.
        Modal(frmPreviewOperate, "ButtonWakuEdit")
        Dim dlg = App.Dialog("FormDialogEditWaku")
        App.Run(Sub()
                    AppFixture.Ctl(Of TextBox)(dlg, "TextWakuTitle").Text = "MY FRAME"
                    AppFixture.Ctl(Of Button)(dlg, "ButtonWakuEditAddLine").PerformClick()
                    ' Save As adds a new template. Its title is written under W2 in
                    ' HeronZukei.xml, and SHOWCODE/WAKU becomes "1,2".
                    AppFixture.Ctl(Of Button)(dlg, "ButtonWakuEditSaveAs").PerformClick()
                End Sub)
        Closed(dlg)
        ' The frame text typed before editing survives the template change. The edited template
        ' has one more line, and WakuXml reports 3 lines.
        Dim saved = App.Run(Function() New Object() {Op(Of ListBox)("listWaku").Text, statusEtc(3).Retusu, WakuXml.LineCount, WakuXml(0).Text})
        Assert.Equal(New Object() {"MY FRAME", 2, 3, "TARO"}, saved)
        Assert.Equal("MY FRAME", GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "W2", "TITLE"))
        Assert.Equal("1,2", GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "SHOWCODE", "WAKU"))

        ' Yes answers the delete confirmation. The template's title is overwritten with a marker
        ' rather than removed, and the list keeps only 標準枠.
        App.Answer(DialogResult.Yes)
        App.Run(Sub() Click("ButtonWakuDelete"))
        Assert.Equal("|;DELETE;|", GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "W2", "TITLE"))
        Assert.Equal({"標準枠"}, App.Run(Function() Op(Of ListBox)("listWaku").Items.Cast(Of Object).Select(Function(x) x.ToString()).ToArray()))
        ' Restores the default OK answer so later dialogs in this instance behave as usual.
        App.Answer(DialogResult.OK)
    End Sub

    <Fact>
    Public Sub BackgroundPictureIsShownOnTheSheetOnly()
        Dim png = Path.Combine(Path.GetTempPath(), "heron3-back.png")
        ' A solid red 40×30 bitmap, so any sampled pixel of the background reads as pure red.
        Using b As New Bitmap(40, 30)
            Using g = Graphics.FromImage(b)
                g.Clear(Color.Red)
            End Using
            b.Save(png, Imaging.ImageFormat.Png)
        End Using
        App.Run(Sub() Panel("radioSelecterZumen"))
        App.WithDialogs(Sub() Click("ButtonBackgroundPicLoad"), ("DialogForm", Sub(f) AppFixture.AnswerFileDialog(f, png)))
        ' Samples at 1/8 of the width and half the height, a point expected to show the background
        ' and not a drawing.
        Dim shown = App.Run(Function() CType(frmPreview.picPreview.Image, Bitmap).GetPixel(frmPreview.picPreview.Width \ 8, frmPreview.picPreview.Height \ 2).ToArgb())
        App.Run(Sub() Click("ButtonBackgroundPicClear"))
        ' After clearing, both the stored image and that pixel's alpha are checked. An alpha of 0
        ' means the sheet is transparent there.
        Dim cleared = App.Run(Function() New Object() {frmPreview.imgBackPic.Image Is Nothing, CType(frmPreview.picPreview.Image, Bitmap).GetPixel(frmPreview.picPreview.Width \ 8, frmPreview.picPreview.Height \ 2).A})
        File.Delete(png)
        Assert.Equal(Color.Red.ToArgb(), shown)
        Assert.Equal(New Object() {True, CByte(0)}, cleared)
    End Sub

    <Fact>
    Public Sub FontsPerPartAndForAllParts()
        Dim r = App.Run(Function()
                            Panel("radioSelecterZumen")
                            ' The all-parts font changes the drawing, table, frame and title fonts
                            ' alike. The save writes it to Paper/FontNameAll in the settings file.
                            Op(Of ComboBox)("cboFontNameAll").SelectedItem = "IPAGothic"
                            Click("cmdSaveSettingPrintFont")
                            Panel("radioSelecterTitle")
                            ' Size and bold on the title panel change only the title. The table
                            ' font size stays at 9.
                            Op(Of ComboBox)("cboFontSize").Text = "24"
                            Op(Of CheckBox)("chkFontBold").Checked = True
                            Return New Object() {statusZumen(1).FontName, statusHyou(1).FontName, statusEtc(3).FontName, statusTitle(1).FontName,
                                                 statusTitle(1).FontSize, statusTitle(1).FontBold, statusHyou(1).FontSize}
                        End Function)
        Assert.Equal(New Object() {"IPAGothic", "IPAGothic", "IPAGothic", "IPAGothic", 24.0F, True, 9.0F}, r)
        Assert.Equal("IPAGothic", GetXmlSettingStr(gsSettingPath, "Paper", "FontNameAll"))
    End Sub

    <Fact>
    Public Sub UndoOtherSettingsAndBackToInput()
        Dim undone = App.Run(Function()
                                 Panel("radioSelecterZumen")
                                 ' Two edits, 500 then 300. One Ctrl+Z gives 500, and the undo
                                 ' button then gives 200, the scale before both edits.
                                 Op(Of ComboBox)("cboScaleValueInput").Text = "500"
                                 Op(Of ComboBox)("cboScaleValueInput").Text = "300"
                                 ' One Ctrl+Z on the sheet, which holds the focus: the form gets PreviewKeyDown, then KeyDown.
                                 AppFixture.Raise(frmPreview, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Control Or Keys.Z))
                                 AppFixture.Raise(frmPreview, "OnKeyDown", New KeyEventArgs(Keys.Control Or Keys.Z))
                                 Dim once = previewInputScale
                                 Click("cmdFunctionUndo")
                                 Return New Decimal() {once, previewInputScale}
                             End Function)
        Assert.Equal({500D, 200D}, undone)

        ' 終了 → No after a save: the plain question (no panel field is validated into an edit), and
        ' the panel keeps its resize helper for the size change below.
        App.Run(Sub() gbEdited = False)
        App.Answer(DialogResult.No)
        App.Run(Sub() frmMain.Close())
        Assert.EndsWith("｣を終了しますか？", App.Messages.Single())
        Assert.False(App.Run(Function() gbEdited))
        App.Answer(DialogResult.OK)

        ' その他設定: a larger panel size reaches this panel through its resize object.
        Dim h = App.Run(Function() Op(Of Button)("cmdFunctionPrint").Height)
        Modal(frmPreviewOperate, "cmdFunctionSetting")
        Dim dlg = App.Dialog("FormDialogSetting")
        App.Run(Sub()
                    ' Index 1 sets gnObjectSizePer to 120, and the panel's buttons grow with it.
                    AppFixture.Ctl(Of ComboBox)(dlg, "cboObjectSize").SelectedIndex = 1
                    AppFixture.Ctl(Of Button)(dlg, "cmdOK").PerformClick()
                End Sub)
        Closed(dlg)
        Dim r = App.Run(Function()
                            Dim grown = Op(Of Button)("cmdFunctionPrint").Height
                            ' Resizes the panel back to 100 % after "grown" is read, so later
                            ' tests on this panel start from the normal size.
                            frmPreviewOperate.gclsResizeObject.Resize(100)
                            ' Returning switches geShowForm to eInput, shows frmMake and hides the
                            ' layout panel.
                            Click("cmdFunctionReturn")
                            Return New Object() {gnObjectSizePer, grown > h, geShowForm, frmMake.Visible, frmPreviewOperate.Visible}
                        End Function)
        Assert.Equal(New Object() {120, True, genumTargetForm.eInput, True, False}, r)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        App.Run(Sub()
                    ' Closes any modal dialog a failed test left open, in reverse order of the
                    ' open-forms list, so later-opened dialogs close first.
                    For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).Reverse().ToList()
                        f.Close()
                    Next
                    ' gnObjectSizePer is reset because UndoOtherSettingsAndBackToInput leaves it
                    ' at 120.
                    gnObjectSizePer = 100
                End Sub)
        ' Restores both files from the construction snapshots, undoing saved templates and the
        ' saved all-parts font.
        File.WriteAllBytes(gsAppPath & "HeronZukei.xml", mZukei)
        File.WriteAllBytes(gsSettingPath, mSetting)
        ' Re-reads the initial font from the restored settings, defaulting to ＭＳ 明朝, so the
        ' IPAGothic saved by the font test does not carry over.
        App.Run(Sub() gsInitFontName = GetXmlSettingStrInit(gsSettingPath, "Paper", "FontNameAll", "ＭＳ 明朝"))
        ' Leaves the default answer at OK for the next test instance.
        App.Answer(DialogResult.OK)
    End Sub
End Class
