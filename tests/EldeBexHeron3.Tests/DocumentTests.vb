Imports C1.Win.C1FlexGrid

''' <summary>
''' Document jobs through their buttons: new, open (.he2 and the older .hel), add from file, save,
''' undo and exit. The modal dialogs are answered from a timer on the UI thread.
''' </summary>
<Collection("App")>
Public Class DocumentTests
    Implements IDisposable
    Private ReadOnly App As AppFixture
    ''' <summary>
    ''' A fresh temporary folder for each test instance, named with a GUID in "N" form (32 hex
    ''' digits, no dashes), so the files of one test never meet those of another; Dispose deletes it
    ''' with everything in it.
    ''' </summary>
    Private ReadOnly mDir As String = Path.Combine(Path.GetTempPath(), "heron-doc-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' The fixture is shared through the "App" collection, so every test drives the same forms and
    ''' globals on one UI thread, and each test starts its own document with NewDocument or
    ''' FirstTriangle.
    ''' </summary>
    Public Sub New(app As AppFixture)
        Me.App = app
        Directory.CreateDirectory(mDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(mDir, True)
    End Sub

    ''' <summary>
    ''' Finds the control by name among all descendants of frmMakeOperate; a missing name throws,
    ''' because Ctl indexes element 0 of the empty result.
    ''' </summary>
    Private Shared Function Op(Of T As Control)(name As String) As T
        Return AppFixture.Ctl(Of T)(frmMakeOperate, name)
    End Function

    Private Sub Click(name As String)
        ' Invoke blocks until the click handler returns, so any message box it raised has already
        ' been answered by the fixture's timer and logged in Messages.
        App.Run(Sub() Op(Of Button)(name).PerformClick())
    End Sub

    ''' <summary>Clicks a button whose file dialog is answered with sPath (Save/Open), or cancelled when sPath is Nothing.</summary>
    Private Sub ClickWithFile(name As String, sPath As String)
        ' The file dialog is the modal form whose type name is "DialogForm"; the WithDialogs timer
        ' fills in sPath or cancels it from inside that dialog's own message loop.
        App.WithDialogs(Sub() Op(Of Button)(name).PerformClick(), ("DialogForm", Sub(f) AppFixture.AnswerFileDialog(f, sPath)))
    End Sub

    ''' <summary>Two triangles through the input panel: 10/8/6, then 7/5 on its last side, 摘要 "North yard".</summary>
    Private Sub MakeTwoTriangles()
        ' 10/8/6 is a right triangle (6² + 8² = 10²), so its area is 6·8/2 = 24.
        App.FirstTriangle("10", "8", "6")
        App.Run(Sub()
                    ' The Enter key with argument 0 starts the next triangle; the expected table
                    ' shows it is built on the side of length 6.
                    frmMake.BranchOperation(Keys.Enter, 0)
                    Op(Of TextBox)("txtAka").Text = "7"
                    Op(Of TextBox)("txtAo").Text = "5"
                    Op(Of TextBox)("txtOutline").Text = "North yard"
                    Op(Of Button)("cmdInputSankakuValueOK").PerformClick()
                End Sub)
    End Sub

    ''' <summary>The area table on screen: No., three sides, area and 摘要 per triangle, then the total.</summary>
    Private Function AreaTable() As String
        Return App.Run(Function()
                           Dim g = Op(Of C1FlexGrid)("gridMenseki")
                           ' Row 0 is the header and the last row holds the total, so rows 1 to
                           ' Count−2 are the triangles: with two triangles Count is 4 and Range(1,
                           ' 2) yields rows 1 and 2.
                           Dim rows = Enumerable.Range(1, g.Rows.Count - 2).Select(Function(r) String.Join("|", Enumerable.Range(0, 6).Select(Function(c) ThatsNull(g(r, c)))))
                           ' From the total row only the label (column 0) and the area (column 4)
                           ' are compared.
                           Return String.Join(";", rows) & ";" & ThatsNull(g(g.Rows.Count - 1, 0)) & "|" & ThatsNull(g(g.Rows.Count - 1, 4))
                       End Function)
    End Function

    ''' <summary>
    ''' The second triangle lists its shared side 6 first; Heron's formula gives s = 9 and
    ''' √(9·3·2·4) = √216 ≈ 14.697, shown as 14.70, and 24 + 14.70 = 38.70.
    ''' </summary>
    Private Const TwoTriangles As String = "(1)|10.00|8.00|6.00|24.00|;(2)|6.00|7.00|5.00|14.70|North yard;総面積(㎡)|38.70"

    <Fact>
    Public Sub NewAsksWhileThereAreTrianglesThenClearsToAnUntitledDocument()
        MakeTwoTriangles()
        ' Escape on the Yes/No prompt (Cancel here) keeps the drawing, as No does.
        App.Answer(DialogResult.Cancel)
        Click("cmdFunctionFileNew")
        ' Answer cleared Messages, so this asserts that exactly one prompt appeared.
        Assert.Equal({"編集中の図面を破棄して、新しい図面ファイルを作成します。" & vbCrLf & vbCrLf & "よろしいですか？"}, App.Messages)
        Assert.Equal(TwoTriangles, AreaTable())
        Assert.Equal(2, App.Run(Function() sankakuCount(2)))

        App.Answer(DialogResult.Yes)
        Click("cmdFunctionFileNew")
        ' Comparing from "[" leaves out the program name in front of the bracketed file name.
        Dim state = App.Run(Function() New String() {sankakuCount(2) & " " & sankakuGunCount, Op(Of Control)("txtInputStartValueTeihen").Visible.ToString, Left(sankakuFile(1).NowFileName, 2), frmMain.Text.Substring(frmMain.Text.IndexOf("["))})
        Assert.Equal({"0 0", "True", "無題", "[無題]"}, state)
    End Sub

    <Fact>
    Public Sub SavedDocumentOpensAgainWithTheSameSidesAreasAndTexts()
        MakeTwoTriangles()
        ' The title and the deduction row as the print-layout screen keeps them.
        App.Run(Sub()
                    ' These values go straight into the globals, so the test can check that saving
                    ' and reopening brings them back.
                    statusTitle(1).Sonota = "Oak plot"
                    HyouKoujyo.Rows = 1
                    HyouKoujyo.Item(0).Num = "控除"
                    HyouKoujyo.Item(0).A = "長方形(2×3)"
                    HyouKoujyo.Item(0).B = "1"
                    HyouKoujyo.Item(0).C = "6"
                    HyouKoujyo.Item(0).Total = "6.00"
                End Sub)
        ' A snapshot of print status, scale, positions and paper width; it is taken once before
        ' saving and once after reopening, and the two must match.
        Dim layout = Function() App.Run(Function() String.Join(",", New Object() {gePrintStatus, previewInputScale, statusZumen(1).X, statusZumen(1).Y,
                                                                                 statusHyou(1).X, statusTitle(1).X, statusTitle(1).Y, frmPreview.prnSetup.PageSettings.PaperSize.Width}))
        Dim laidOut = layout()
        Dim sFile = Path.Combine(mDir, "plot.he2")
        ClickWithFile("cmdFunctionFileSave", sFile)
        Assert.True(File.Exists(sFile))
        Assert.Equal({"False", "[" & mDir & "\plot.he2]"}, App.Run(Function() New String() {gbEdited.ToString, frmMain.Text.Substring(frmMain.Text.IndexOf("["))}))

        App.NewDocument()
        ' On the start panel, after NewDocument, this button opens a file through the same dialog.
        ClickWithFile("cmd3ButtonB", sFile)
        Assert.Equal(TwoTriangles, AreaTable())
        Assert.Equal(laidOut, layout())
        Dim texts = App.Run(Function() New String() {titleCount.ToString, statusTitle(1).Sonota, HyouKoujyo.Rows.ToString,
                                                     HyouKoujyo.Item(0).A & "=" & HyouKoujyo.Item(0).Total, gbEdited.ToString, frmMain.Text.Substring(frmMain.Text.IndexOf("["))})
        Assert.Equal({"1", "Oak plot", "1", "長方形(2×3)=6.00", "False", "[" & mDir & "\plot.he2]"}, texts)

        ' Into the program's own folder, where the copy is built before it replaces the file.
        Dim sAppFile = gsAppPath & "plot.he2"
        ClickWithFile("cmdFunctionFileSave", sAppFile)
        Assert.True(File.Exists(sAppFile))
        ' gsAppPath is the build output, not mDir, so Dispose would not remove this file.
        File.Delete(sAppFile)
    End Sub

    <Fact>
    Public Sub OlderHelFileOpensWithItsTrianglesAndTitle()
        ' Version 100 layout (FileLoadVer100): counts, 8 header fields, 6 text records of 12
        ' fields, 24 skipped fields, the titles, the triangles and the sides.
        Dim rec = "0,0,""S"",#FALSE#,0,#FALSE#,"""",9,#FALSE#,#FALSE#,0,0" & vbCrLf
        Dim sFile = Path.Combine(mDir, "old.hel")
        ' The triangle coordinates make the same sides as TwoTriangles: (0,0)–(10,0) is 10,
        ' (10,0)–(3.6,4.8) is √(6.4² + 4.8²) = 8, (3.6,4.8)–(0,0) is 6, and (−3.319184,3.739388)
        ' lies 5 from the origin and 7 from (3.6,4.8).
        File.WriteAllText(sFile, """Heron_V100""" & vbCrLf & "2,4,1" & vbCrLf & "0,0,0,0,0,0,0,0" & vbCrLf &
                          String.Concat(Enumerable.Repeat(rec, 6)) & String.Join(",", Enumerable.Repeat("0", 24)) & vbCrLf &
                          "0,0,""Old title"",#FALSE#,0,#FALSE#,"""",12,#FALSE#,#FALSE#,0,0" & vbCrLf &
                          """(1)"",0,0,10,0,3.6,4.8,"""","""",1,0,0" & vbCrLf &
                          """(2)"",0,0,3.6,4.8,-3.319184,3.739388,""North yard"","""",1,0,0" & vbCrLf &
                          "0,0,-3.319184,3.739388,1,0,0,0,0,0,0,0" & vbCrLf & "-3.319184,3.739388,3.6,4.8,1,0,0,0,0,0,0,0" & vbCrLf &
                          "3.6,4.8,10,0,2,0,0,0,0,0,0,0" & vbCrLf & "10,0,0,0,1,0,0,0,0,0,0,0" & vbCrLf)
        App.NewDocument()
        ClickWithFile("cmd3ButtonB", sFile)
        ' The only prompt is the notice that this version stores no table settings; NewDocument
        ' set the answer to OK.
        Assert.Equal({"表の設定が保存されていないバージョンです。"}, App.Messages)
        Assert.Equal(TwoTriangles, AreaTable())
        Assert.Equal("Old title", App.Run(Function() statusTitle(1).Sonota))
    End Sub

    <Fact>
    Public Sub UndoAfterAnEditGivesBackTheEarlierDrawing()
        MakeTwoTriangles()
        ' Undo drops the second triangle, so only the 24.00 triangle and the total remain.
        Click("cmdFunctionUndo")
        Assert.Equal("(1)|10.00|8.00|6.00|24.00|;総面積(㎡)|24.00", AreaTable())
        ' A new triangle on the same side, then Ctrl+Z on the drawing.
        App.Run(Sub()
                    frmMake.BranchOperation(Keys.Enter, 0)
                    Op(Of TextBox)("txtAka").Text = "7"
                    Op(Of TextBox)("txtAo").Text = "5"
                    Op(Of Button)("cmdInputSankakuValueOK").PerformClick()
                End Sub)
        Assert.Equal("(1)|10.00|8.00|6.00|24.00|;(2)|6.00|7.00|5.00|14.70|;総面積(㎡)|38.70", AreaTable())
        ' Ctrl+Z sent through the drawing's key handling must undo just as the button does.
        App.Run(Sub() frmMake.ProcPreviewKeyDown(New PreviewKeyDownEventArgs(Keys.Control Or Keys.Z)))
        Assert.Equal("(1)|10.00|8.00|6.00|24.00|;総面積(㎡)|24.00", AreaTable())
    End Sub

    <Fact>
    Public Sub FilesThatAreNotDocumentsAreRefusedAndTheDrawingStays()
        MakeTwoTriangles()
        Dim sDoc = Path.Combine(mDir, "doc.he2")
        ClickWithFile("cmdFunctionFileSave", sDoc)
        Dim sNewer = Path.Combine(mDir, "newer.he2")
        ' The .he2 file is opened as an SQLite database, and its FileVersion setting is raised to
        ' a newer version string so the load is refused on version alone.
        File.Copy(sDoc, sNewer)
        Dim db As New ClassHandleDatabase With {.ConnectionPath = sNewer}
        db.ConnectionOpen()
        Using cmd As New System.Data.SQLite.SQLiteCommand("UPDATE Setting SET DataString=@Version WHERE SettingName=@Name", db.GetCon())
            cmd.Parameters.AddWithValue("@Version", "Heron_V300")
            cmd.Parameters.AddWithValue("@Name", "FileVersion")
            cmd.ExecuteNonQuery()
        End Using
        db.ConnectionDispose()
        Dim sText = Path.Combine(mDir, "text.he2")
        File.WriteAllText(sText, "not a document")
        Dim before = App.Run(Function() sankakuFile(1).NowFileName & " " & statusZumen(1).X)

        ' The drawing was just saved, so no discard prompt appears; the single message is the
        ' refusal of the text file.
        App.Answer(DialogResult.Yes)
        ClickWithFile("cmdFunctionFileLoad", sText)
        Assert.EndsWith("のファイルではありません。確認してください。", Assert.Single(App.Messages))
        App.Answer(DialogResult.Yes)
        ClickWithFile("cmdFunctionFileLoad", sNewer)
        Assert.Equal({"このファイルは新しいバージョンで書かれているため、読み込めません。"}, App.Messages)
        App.Answer(DialogResult.OK)
        App.Run(Sub() Op(Of RadioButton)("radioSelecterGunList").Checked = True)
        ClickWithFile("cmdSankakuAddFile", sText)
        Assert.EndsWith("のファイルではありません。確認してください。", Assert.Single(App.Messages))

        Assert.Equal(TwoTriangles, AreaTable())
        ' The file name, the drawing position and a group count of 1 all show that no refused file
        ' changed the document.
        Assert.Equal(before & " 1", App.Run(Function() sankakuFile(1).NowFileName & " " & statusZumen(1).X & " " & sankakuGunCount))
    End Sub

    <Fact>
    Public Sub AddFromFileAddsTheChosenDrawingOrItsDeductions()
        MakeTwoTriangles()
        App.Run(Sub()
                    HyouKoujyo.Rows = 1
                    HyouKoujyo.Item(0).A = "長方形(2×3)"
                End Sub)
        Dim sFile = Path.Combine(mDir, "lot.he2")
        ClickWithFile("cmdFunctionFileSave", sFile)
        ' This new first triangle (3/4/5) is the drawing the saved file is added to.
        App.FirstTriangle("3", "4", "5")
        App.Run(Sub() Op(Of RadioButton)("radioSelecterGunList").Checked = True)

        ' OK on the list as it opens adds its first drawing.
        Dim listed As New List(Of String)
        ' Pass 0 keeps the list's first row selected and adds the drawing; pass 2 selects grid row
        ' 2, the deduction entry, so its row is added instead.
        For Each row In {0, 2}
            Dim r = row
            listed.Clear()
            App.WithDialogs(Sub() Op(Of Button)("cmdSankakuAddFile").PerformClick(),
                            ("DialogForm", Sub(f) AppFixture.AnswerFileDialog(f, sFile)),
                            ("FormDialogLoadSelectGun", Sub(sel)
                                                            Dim g = AppFixture.Ctl(Of C1FlexGrid)(sel, "GridGunList")
                                                            For i = 1 To g.Rows.Count - 1
                                                                ' Column 2 of rows 1 onward, below the header row,
                                                                ' holds each entry's label; both passes must show
                                                                ' the same two entries.
                                                                listed.Add(ThatsNull(g(i, 2)))
                                                            Next
                                                            If r > 0 Then g.Row = r
                                                            AppFixture.Ctl(Of Button)(sel, "ButtonOK").PerformClick()
                                                        End Sub))
            Assert.Equal({"lot", "（控除項目：1行）"}, listed)
        Next
        ' The copy read for the list is let go after the deductions are taken.
        Dim ls = Process.Start(New ProcessStartInfo("ls", "-l /proc/" & Process.GetCurrentProcess().Id & "/fd") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.DoesNotContain("ReadTemp", ls.StandardOutput.ReadToEnd())

        Dim state = App.Run(Function()
                                Dim g = Op(Of C1FlexGrid)("gridGunList")
                                Return New String() {sankakuGunCount.ToString, String.Join(",", sankakuCount), ThatsNull(g(2, 0)) & "|" & ThatsNull(g(2, 2)) & "|" & ThatsNull(g(2, 3)),
                                                     HyouKoujyo.Rows.ToString, HyouKoujyo.Item(0).A}
                            End Function)
        ' Row 2 of the group list holds the added file: its name, its area 38.70 and its 2
        ' triangles.
        Assert.Equal({"2", "0,0,1,3", "lot.he2|38.70|2", "1", "長方形(2×3)"}, state)
    End Sub

    <Fact>
    Public Sub ExitAndOpenAskFirstAndKeepEverythingUnlessYes()
        App.NewDocument()
        App.Answer(DialogResult.No)
        ' With No, the exit prompt appears once and the program stays open.
        Click("cmd3ButtonC")
        Assert.EndsWith("｣を終了しますか？", Assert.Single(App.Messages))

        ' A cancelled save leaves the drawing marked as edited.
        MakeTwoTriangles()
        ' A Nothing path cancels the dialog, so gbEdited stays True and the later prompts must
        ' appear.
        ClickWithFile("cmdFunctionFileSave", Nothing)
        Dim sText = Path.Combine(mDir, "text.he2")
        File.WriteAllText(sText, "not a document")
        ' Answer clears the exit prompt from before; with Cancel, closing asks to discard and
        ' stops, and the load asks too and then never reads the file, so there are exactly two
        ' messages and no refusal.
        App.Answer(DialogResult.Cancel)
        App.Run(Sub() frmMain.Close())
        ClickWithFile("cmdFunctionFileLoad", sText)
        Assert.Equal(2, App.Messages.Count)
        Assert.StartsWith("編集中の図面を破棄して、", App.Messages(0))
        Assert.Equal("編集中の図面を破棄して図面ファイルを開きます。よろしいですか？", App.Messages(1))
        Assert.True(App.Run(Function() frmMain.Visible AndAlso frmMakeOperate.Visible))
        Assert.Equal(TwoTriangles, AreaTable())
        ' The input panel still follows the object-size setting.
        Dim size = Function(per As Integer) App.Run(Function()
                                                        frmMakeOperate.gclsResizeObject.Resize(per)
                                                        Return Op(Of Button)("cmdFunctionUndo").Font.Size
                                                    End Function)
        ' At 150 percent the button font is 10.5 × 1.5 = 15.75; back at 100 it returns to 10.5.
        Assert.Equal(15.75F, size(150))
        Assert.Equal(10.5F, size(100))
    End Sub
End Class
