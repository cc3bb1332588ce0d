Imports C1.Win.C1FlexGrid

''' <summary>
''' The drawing-input screen (FormMake, FormMakeOperate, FormSwitch, その他設定): each job from its
''' button, key, mouse or grid edit as the program joins them, with the numbers it must give.
''' </summary>
<Collection("App")>
Public Class MakeScreenTests
    Implements IDisposable

    ''' <summary>
    ''' Fixture shared by the "App" collection. The Shared helpers below touch frmMakeOperate,
    ''' frmMake and the program's globals directly and are called here only inside App.Run bodies,
    ''' while instance helpers such as Cells and Total wrap their own App.Run.
    ''' </summary>
    Private ReadOnly App As AppFixture
    ''' <summary>
    ''' Bytes of the settings file, taken when the test object is built. xUnit builds a new instance
    ''' for each test, so each test gets its own snapshot for Dispose to write back.
    ''' </summary>
    Private ReadOnly mSetting As Byte() = File.ReadAllBytes(gsSettingPath)

    Public Sub New(app As AppFixture)
        Me.App = app
    End Sub

    ''' <summary>Puts HeronSetting.xml back as it was before the test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs even when the test fails, so settings saved through 初期値として保存 or the settings dialog
        ' do not carry over into later tests of the collection.
        File.WriteAllBytes(gsSettingPath, mSetting)
    End Sub

    ''' <summary>
    ''' Looks a control up by name on frmMakeOperate through AppFixture.Ctl and returns it as T; the
    ''' other helpers reach the input panel's controls through this.
    ''' </summary>
    Private Shared Function C(Of T As Control)(name As String) As T
        Return AppFixture.Ctl(Of T)(frmMakeOperate, name)
    End Function

    Private Shared Sub Click(name As String)
        C(Of Button)(name).PerformClick()
    End Sub

    ''' <summary>
    ''' Takes names and texts alternately, e.g. ("txtAka", "5", "txtAo", "4"). The count must be
    ''' even, because each step reads the text at i + 1.
    ''' </summary>
    Private Shared Sub SetText(ParamArray nameText() As String)
        For i = 0 To nameText.Length - 1 Step 2
            C(Of Control)(nameText(i)).Text = nameText(i + 1)
        Next
    End Sub

    ''' <summary>Screen point of a drawing point on picMain.</summary>
    Private Shared Function ScreenAt(x As Double, y As Double, Optional button As MouseButtons = MouseButtons.Left, Optional delta As Integer = 0) As MouseEventArgs
        ' Inverts the view mapping: screen x = x / viewScale - viewPointCenterX and screen y =
        ' viewPointCenterY - y / viewScale, so drawing y grows upwards. With viewScale 0.01,
        ' viewPointCenterX -100 and viewPointCenterY 300, the point (1, 1) lands at pixel (200,
        ' 200). CInt rounds to the nearest pixel, and delta only matters for wheel events.
        Return New MouseEventArgs(button, 1, CInt(x / viewScale - viewPointCenterX), CInt(viewPointCenterY - y / viewScale), delta)
    End Function

    ''' <summary>A left click on picMain at a drawing point.</summary>
    Private Shared Sub ClickAt(x As Double, y As Double)
        ' A press and a release at the same pixel, the pair that picMain's handlers take as a
        ' click.
        AppFixture.Raise(frmMake.picMain, "OnMouseDown", ScreenAt(x, y))
        AppFixture.Raise(frmMake.picMain, "OnMouseUp", ScreenAt(x, y))
    End Sub

    ''' <summary>The edge of the edited drawing with this length (rounded to 2 places).</summary>
    Private Shared Function EdgeOf(length As Double) As Integer
        ' henCount holds the last edge index of each drawing, so the edited drawing's edges run
        ' from the previous drawing's count + 1 up to its own. The first edge whose rounded length
        ' equals the argument wins, so of two equal sides the lower index is picked.
        For i = henCount(gnEditSankakuGunIndex - 1) + 1 To henCount(gnEditSankakuGunIndex)
            If Math.Round(CalcDistance(Hen(i).x1, Hen(i).y1, Hen(i).x2, Hen(i).y2), 2) = length Then Return i
        Next
        ' -1 when no edge of the edited drawing has that length.
        Return -1
    End Function

    ''' <summary>Clicks the middle of an edge, which opens the next-triangle panel on it.</summary>
    Private Shared Sub PickEdge(length As Double)
        Dim i = EdgeOf(length)
        ' The midpoint, e.g. (2.5, 0) for an edge from (0, 0) to (5, 0), is turned into a pixel by
        ' ScreenAt before the click.
        ClickAt((Hen(i).x1 + Hen(i).x2) / 2, (Hen(i).y1 + Hen(i).y2) / 2)
    End Sub

    ''' <summary>The cells of a grid row joined with "|".</summary>
    Private Function Cells(grid As String, row As Integer, Optional first As Integer = 0) As String
        Return App.Run(Function()
                           Dim g = C(Of C1FlexGrid)(grid)
                           ' Each cell value passes through ThatsNull before the join. Row 1 of
                           ' gridMenseki for the 5, 3, 4 triangle reads
                           ' "(1)|5.00|3.00|4.00|6.00|", and its last part is the empty note
                           ' column; first skips leading columns.
                           Return String.Join("|", Enumerable.Range(first, g.Cols.Count - first).Select(Function(i) ThatsNull(g(row, i))))
                       End Function)
    End Function

    ''' <summary>The label and the area of the total row of the area table.</summary>
    Private Function Total() As String
        Return App.Run(Function()
                           Dim g = C(Of C1FlexGrid)("gridMenseki")
                           ' The last row is the total row: column 0 holds its label and column 4
                           ' the area, giving e.g. "総面積(㎡) 6.00".
                           Return g(g.Rows.Count - 1, 0) & " " & g(g.Rows.Count - 1, 4)
                       End Function)
    End Function

    ''' <summary>Types each set of values into the boxes, presses OK and keeps the message shown; then the mode and triangle count.</summary>
    Private Shared Function Refusals(boxes As String(), ok As String, message As String, sets As String()()) As List(Of String)
        ' Returns one message per set, in order, then a last entry that joins the mode name
        ' directly to sankakuCount(2), e.g. "eInput1" for input mode with one triangle in the
        ' first drawing.
        Dim said As New List(Of String)
        For Each values In sets
            For i = 0 To boxes.Length - 1
                ' Every box is overwritten for each set, so an empty string in a set blanks that
                ' box instead of keeping the previous value.
                C(Of Control)(boxes(i)).Text = values(i)
            Next
            Click(ok)
            said.Add(C(Of Label)(message).Text)
        Next
        said.Add(frmMakeOperate.geShowMode.ToString() & sankakuCount(2))
        Return said
    End Function

    ''' <summary>The next triangle on the edge of this length, from the next-triangle panel.</summary>
    Private Sub NextTriangle(edge As Double, aka As String, ao As String)
        ' For code outside App.Run; code already inside a Run body calls NextTriangleNow directly.
        App.Run(Sub() NextTriangleNow(edge, aka, ao))
    End Sub

    Private Shared Sub NextTriangleNow(edge As Double, aka As String, ao As String)
        ' Picking the edge opens the next-triangle panel with that edge as base; txtAka and txtAo
        ' then take the distances from its red and blue ends.
        PickEdge(edge)
        SetText("txtAka", aka, "txtAo", ao)
        Click("cmdInputSankakuValueOK")
    End Sub

    <Fact>
    Public Sub FirstTriangleIsDrawnNumberedAndEntersTheAreaTable()
        ' Base 5 with sides 3 and 4: Heron gives s = 6 and area √(6·1·3·2) = 6, the 6.00 expected
        ' in the table and in the total.
        App.FirstTriangle("5", "3", "4")
        Assert.Equal(FormMakeOperate.genumShowMode.eNormal, App.Run(Function() frmMakeOperate.geShowMode))
        Assert.Equal("(1)|5.00|3.00|4.00|6.00|", Cells("gridMenseki", 1))
        Assert.Equal("総面積(㎡) 6.00", Total())
        ' The pixel is read at picMain's horizontal middle, on the row where drawing y = 0 falls
        ' (viewPointCenterY, by ScreenAt). The apex follows from x² + y² = 16 and (x - 5)² + y² =
        ' 9, giving x = 32/10 = 3.2 and y = √5.76 = 2.4.
        Dim drawn = App.Run(Function() New Object() {sankakuCount(2), Sankaku(1).Bangou0, Math.Round(Sankaku(1).x3, 2), Math.Round(Sankaku(1).y3, 2),
                                                     CType(frmMake.picMain.Image, Bitmap).GetPixel(frmMake.picMain.Width \ 2, CInt(viewPointCenterY)).ToArgb() <> Color.White.ToArgb()})
        ' The red triangle: the apex 3 from the red end (5, 0) and 4 from the blue end (0, 0), above the base.
        Assert.Equal(New Object() {1, "(1)", 3.2D, 2.4D, True}, drawn)
    End Sub

    <Fact>
    Public Sub ImpossibleOrBlankFirstTriangleIsRefusedWithTheProgramsMessage()
        App.NewDocument()
        Dim result = App.Run(Function()
                                 Click("cmd3ButtonA")
                                 ' The sets, in order: 1 + 2 falls short of 5; 2 + 3 only equals 5
                                 ' and is refused as well; one side is blank; one value has five
                                 ' decimals; and 2000 is over 1000. A blank box here gets the same
                                 ' message as an impossible triangle.
                                 Return Refusals({"txtInputStartValueTeihen", "txtInputStartValueAka", "txtInputStartValueAo"}, "cmdInputStartValueOK", "lblInputStartValueNG",
                                                 {({"5", "1", "2"}), ({"5", "2", "3"}), ({"5", "", "4"}), ({"1.23456", "3", "4"}), ({"2000", "3", "4"})})
                             End Function)
        ' "eInputStart0": after every refusal the start-input mode is still on and no triangle
        ' exists.
        Assert.Equal({"三角が作成できません。入力値を確認してください。", "三角が作成できません。入力値を確認してください。",
                      "三角が作成できません。入力値を確認してください。", "底辺の長さ：に小数点以下は4桁まで入力できます。",
                      "底辺の長さ：に 0.0001～1000までの数値を入力してください。", "eInputStart0"}, result)
    End Sub

    <Fact>
    Public Sub NextTriangleOnASideHasThatSideAsItsBaseAndTheShiftMovesItsEnd()
        App.FirstTriangle("5", "3", "4")
        Dim edge = App.Run(Function()
                               ' Taken before the next triangle is added, and kept as Decimal
                               ' values so the comparison with the new triangle's base is exact.
                               Dim i = EdgeOf(3)
                               Return New Decimal() {Hen(i).x1, Hen(i).y1, Hen(i).x2, Hen(i).y2}
                           End Function)
        ' Base 3 with 4.5 and 4 gives s = 5.75 and area √(5.75·2.75·1.25·1.75) ≈ 5.881, shown as
        ' 5.88, so the total is 6 + 5.88 = 11.88.
        NextTriangle(3, "4.5", "4")
        Assert.Equal("(2)|3.00|4.50|4.00|5.88|", Cells("gridMenseki", 2))
        Assert.Equal("総面積(㎡) 11.88", Total())
        ' The base of triangle 2 is the picked side.
        Assert.Equal(edge, App.Run(Function() New Decimal() {Sankaku(2).x1, Sankaku(2).y1, Sankaku(2).x2, Sankaku(2).y2}))

        ' 赤を青方向に 0.5: the panel shows the base 4.5 - 0.5 and the triangle stands on what is left.
        ' Keys typed at the end of a shift below zero: a fourth decimal is taken, a fifth whole digit is not.
        Dim taken As Boolean() = Nothing
        Dim shown = App.Run(Function()
                                PickEdge(4.5)
                                C(Of CheckBox)("chkAkaMove").Checked = True
                                taken = {"-1.234", "-1234"}.Select(Function(t)
                                                                      Dim box = C(Of TextBox)("txtAkaMove")
                                                                      box.Text = t
                                                                      ' With the caret at the end, the key press is an
                                                                      ' append. "-1.234" + "5" makes "-1.2345", four
                                                                      ' decimals, which passes; "-1234" + "5" makes
                                                                      ' "-12345", five whole digits, and the handler sets
                                                                      ' Handled.
                                                                      box.SelectionStart = t.Length
                                                                      Dim key As New KeyPressEventArgs("5"c)
                                                                      AppFixture.Raise(box, "OnKeyPress", key)
                                                                      Return Not key.Handled
                                                                  End Function).ToArray()
                                ' These values overwrite the probe text. A shift of 0.5 with red 3
                                ' and blue 5 builds triangle 3 on the shortened base 4.00: a 3-4-5
                                ' triangle of area 6.00.
                                SetText("txtAkaMove", "0.5", "txtAka", "3", "txtAo", "5")
                                ' Read while the panel is still up, before OK builds triangle 3.
                                Dim teihen = C(Of Label)("lblTeihen2").Text
                                Click("cmdInputSankakuValueOK")
                                ' Sankaku(3).Akak gives back the shift that was typed, 0.5.
                                Return teihen & " " & Sankaku(3).Akak
                            End Function)
        Assert.Equal({True, False}, taken)
        Assert.Equal("4.00 0.5", shown)
        Assert.Equal("(3)|4.00|3.00|5.00|6.00|", Cells("gridMenseki", 3))

        ' The Enter key opens the panel on the selected side with no shift, also after 向きを反転 of the shifted triangle.
        Dim teihens = App.Run(Function()
                                  ' Sends Enter through OnPreviewKeyDown on picMain, the route a
                                  ' key pressed on the drawing takes.
                                  Dim enter = Sub() AppFixture.Raise(frmMake.picMain, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Enter))
                                  enter()
                                  ' Cancel closes the first panel, so the second Enter, after the
                                  ' reverse, opens it afresh.
                                  Click("cmdInputSankakuValueCancel")
                                  Click("cmdFunctionReverse")
                                  enter()
                                  ' The label is compared with the length of Hen(currentHen)
                                  ' through RoundLineText. Both reading 3.00 shows the panel's
                                  ' base is the whole side, with no shift taken off.
                                  Return C(Of Label)("lblTeihen2").Text & " " & RoundLineText(CalcDistance(Hen(currentHen).x1, Hen(currentHen).y1, Hen(currentHen).x2, Hen(currentHen).y2))
                              End Function)
        Assert.Equal("3.00 3.00", teihens)
    End Sub

    <Fact>
    Public Sub ImpossibleNextTriangleIsRefused()
        App.FirstTriangle("5", "3", "4")
        Dim said = App.Run(Function()
                               ' On side 3: 1 and 1 cannot span 3; 2000 and 0 fall outside 0.0001
                               ' to 1000; and a blank red box gets 数値を入力してください, not the generic
                               ' message that the start panel gives for a blank.
                               PickEdge(3)
                               Return Refusals({"txtAka", "txtAo"}, "cmdInputSankakuValueOK", "lblInputSankakuValueNG", {({"1", "1"}), ({"2000", "4"}), ({"0", "4"}), ({"", "4"})})
                           End Function)
        Assert.Equal({"入力値を確認してください。", "赤からの距離に 0.0001～1000までの数値を入力してください。",
                      "赤からの距離に 0.0001～1000までの数値を入力してください。", "赤からの距離に数値を入力してください。", "eInput1"}, said)
    End Sub

    <Fact>
    Public Sub TriangleFromAPointPickedOnTheDrawing()
        App.FirstTriangle("5", "3", "4")
        App.Run(Sub()
                    PickEdge(3)
                    ' After cmdPoint, the next click on the drawing supplies the new triangle's
                    ' apex on side 3, in place of typed distances.
                    Click("cmdPoint")
                    ClickAt(0, 0)
                End Sub)
        ' The picked corner (0, 0) is 5 from the red end and 4 from the blue end of the side 3.
        Assert.Equal("(2)|3.00|5.00|4.00|6.00|", Cells("gridMenseki", 2))
        ' Once the point is picked, the screen returns to normal mode rather than waiting for
        ' another point.
        Assert.Equal(FormMakeOperate.genumShowMode.eNormal, App.Run(Function() frmMakeOperate.geShowMode))
    End Sub

    <Fact>
    Public Sub ReverseDeleteLastAndUndo()
        App.FirstTriangle("5", "3", "4")
        NextTriangle(3, "4.5", "4")
        ' The apex is kept as text to show that reversing moves the triangle itself, not only the
        ' table columns.
        Dim apex = App.Run(Function() Sankaku(2).x3 & "," & Sankaku(2).y3)
        App.Run(Sub() Click("cmdFunctionReverse"))
        ' Reversing swaps red and blue, so 4.50 and 4.00 trade places while the area stays 5.88.
        Assert.Equal("(2)|3.00|4.00|4.50|5.88|", Cells("gridMenseki", 2))
        Assert.NotEqual(apex, App.Run(Function() Sankaku(2).x3 & "," & Sankaku(2).y3))
        App.Run(Sub() Click("cmdFunctionDelete"))
        ' Delete removes the last triangle, leaving triangle 1 and a total of 6.00.
        Assert.Equal(1, App.Run(Function() sankakuCount(2)))
        Assert.Equal("総面積(㎡) 6.00", Total())
        ' Undo brings back triangle 2 as it was just before the delete, still reversed.
        App.Run(Sub() Click("cmdFunctionUndo"))
        Assert.Equal(2, App.Run(Function() sankakuCount(2)))
        Assert.Equal("(2)|3.00|4.00|4.50|5.88|", Cells("gridMenseki", 2))
        ' A lone triangle swaps its red and blue sides on the same base.
        App.FirstTriangle("5", "3", "4")
        App.Run(Sub() Click("cmdFunctionReverse"))
        ' Mirroring the apex (3.2, 2.4) about the base's middle, 2.5, gives (5 - 3.2, 2.4) = (1.8,
        ' 2.4), and the table swaps 3.00 and 4.00 to match.
        Assert.Equal("1.8,2.4 (1)|5.00|4.00|3.00|6.00|", App.Run(Function() Math.Round(Sankaku(1).x3, 2) & "," & Math.Round(Sankaku(1).y3, 2)) & " " & Cells("gridMenseki", 1))
    End Sub
    <Fact>
    Public Sub ZoomButtonsWheelDragAndAutoZoom()
        App.FirstTriangle("5", "3", "4")
        Dim seen = App.Run(Function()
                               Dim s As New List(Of Double)
                               C(Of RadioButton)("radioSelecterSetting").PerformClick()
                               Click("cmdFunctionZoomFull")
                               ' viewScale after the full-view button is the reference; every
                               ' ratio recorded below is the scale over it, so 1 means the fitted
                               ' view.
                               Dim fit = viewScale
                               ' viewScale is drawing units per pixel, so zooming in lowers it:
                               ' one step gives 1/1.5 ≈ 0.67, and zooming out returns to 1.
                               Click("cmdZoomIn") : s.Add(viewScale / fit)
                               Click("cmdZoomOut") : s.Add(viewScale / fit)
                               ' The wheel keeps the drawing point under the pointer where it is.
                               Dim wheel = ScreenAt(1, 1, MouseButtons.None, 120)
                               AppFixture.Raise(frmMake.picMain, "OnMouseWheel", wheel)
                               s.Add(viewScale / fit)
                               ' Counts the axes on which (1, 1), recomputed with the new
                               ' viewScale and centre, has moved a pixel or more from the wheel
                               ' position; 0 means neither axis has.
                               s.Add(If(Math.Abs(1 / viewScale - viewPointCenterX - wheel.X) < 1, 0, 1) + If(Math.Abs(viewPointCenterY - 1 / viewScale - wheel.Y) < 1, 0, 1))
                               ' A wheel step down, at another pixel, returns the scale to 1.
                               AppFixture.Raise(frmMake.picMain, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 100, 100, -120)) : s.Add(viewScale / fit)
                               ' A left drag moves the drawing with the pointer; a right drag upwards zooms in.
                               Dim x = viewPointCenterX, y = viewPointCenterY
                               AppFixture.Raise(frmMake.picMain, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 100, 0))
                               AppFixture.Raise(frmMake.picMain, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 130, 120, 0))
                               AppFixture.Raise(frmMake.picMain, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 130, 120, 0))
                               ' The pointer moved 30 right and 20 down. By ScreenAt's mapping,
                               ' viewPointCenterX falling by 30 and viewPointCenterY rising by 20
                               ' move every drawn point by those same 30 and 20 pixels.
                               s.Add(x - viewPointCenterX) : s.Add(viewPointCenterY - y)
                               AppFixture.Raise(frmMake.picMain, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 100, 100, 0))
                               AppFixture.Raise(frmMake.picMain, "OnMouseMove", New MouseEventArgs(MouseButtons.Right, 0, 100, 80, 0))
                               AppFixture.Raise(frmMake.picMain, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 100, 80, 0))
                               ' A right drag 20 pixels upwards gives one zoom-in step, 0.67.
                               s.Add(viewScale / fit)
                               Return s.Select(Function(v) Math.Round(v, 2))
                           End Function)
        Assert.Equal({0.67, 1, 0.67, 0, 1, 30, 20, 0.67}, seen)
        Assert.Equal(FormMakeOperate.genumShowMode.eNormal, App.Run(Function() frmMakeOperate.geShowMode))

        ' Auto-zoom off keeps the zoomed view after the next triangle; on, the view fits it again.
        Dim kept = App.Run(Function()
                               ' With auto-zoom off, the scale after one zoom-in step must survive
                               ' the next triangle.
                               C(Of CheckBox)("chkAutoZoom").Checked = False
                               Click("cmdZoomIn")
                               Dim zoomed = viewScale
                               NextTriangleNow(3, "4", "5")
                               ' Exact equality, so with auto-zoom off nothing may change
                               ' viewScale at all.
                               Dim same = (viewScale = zoomed)
                               C(Of CheckBox)("chkAutoZoom").Checked = True
                               ' One more step gives zoomed / 1.5. With auto-zoom on, the next
                               ' triangle refits the view, so that value is not kept, which gives
                               ' the False; gbInoutTriangleAutoZoom follows the box.
                               Click("cmdZoomIn")
                               NextTriangleNow(5, "3", "4")
                               Return same & " " & (viewScale = zoomed / 1.5) & " " & gbInoutTriangleAutoZoom
                           End Function)
        Assert.Equal("True False True", kept)
    End Sub

    ''' <summary>Painted pixels in the lower left of the drawing, where the scale goes.</summary>
    Private Shared Function ScaleArea() As Integer
        ' Counts pixels with any alpha in the left half (x up to Width \ 2, inclusive) and the
        ' bottom tenth; for a height of 500 these are rows 450 to 499. The count can only change
        ' with the scale if unpainted pixels there have alpha 0.
        Dim bmp = CType(frmMake.picMain.Image, Bitmap)
        ' Assigning to the function name sets its return value, so ScaleArea itself serves as the
        ' counter.
        ScaleArea = 0
        For x = 0 To bmp.Width \ 2
            For y = CInt(bmp.Height * 0.9) To bmp.Height - 1
                If bmp.GetPixel(x, y).A > 0 Then ScaleArea += 1
            Next
        Next
    End Function

    <Fact>
    Public Sub ScaleDisplayIsDrawnAndRemoved()
        App.FirstTriangle("5", "3", "4")
        Dim before = App.Run(Function() ScaleArea())
        App.Run(Sub() Click("cmdFunctionShowScale"))
        ' The scale counts as drawn only with more than 100 extra pixels and gbShowScale on.
        Assert.True(App.Run(Function() frmMake.gbShowScale AndAlso ScaleArea() > before + 100))
        App.Run(Sub() Click("cmdFunctionShowScale"))
        ' A second click must bring the count back exactly to the first, so the scale leaves
        ' nothing behind.
        Assert.True(App.Run(Function() Not frmMake.gbShowScale AndAlso ScaleArea() = before))
    End Sub
    <Fact>
    Public Sub AreaTableEditsRecomputeTheTrianglesAndTheTotal()
        App.FirstTriangle("5", "3", "4")
        NextTriangle(3, "4", "5")
        ' Row 1, column 2 is side b of triangle 1, changed from 3.00 to 3.5.
        App.Run(Sub() AppFixture.EditCell(C(Of C1FlexGrid)("gridMenseki"), 1, 2, "3.5"))
        ' Side b of triangle 1 becomes 3.5, and triangle 2 stands on it: (5, 3.5, 4) and (3.5, 4, 5).
        Assert.Equal("(1)|5.00|3.50|4.00|6.95|", Cells("gridMenseki", 1))
        ' For (5, 3.5, 4): s = 6.25 and area √(6.25·1.25·2.75·2.25) ≈ 6.953. Triangle 2 has the
        ' same three sides, so the total is 6.95 + 6.95 = 13.90.
        Assert.Equal("(2)|3.50|4.00|5.00|6.95|", Cells("gridMenseki", 2))
        Assert.Equal("総面積(㎡) 13.90", Total())
        ' Checks the geometry, not only the grid: triangle 2's base, measured between its stored
        ' corners, is now 3.5.
        Assert.Equal(3.5D, App.Run(Function() Math.Round(CalcDistance(Sankaku(2).x1, Sankaku(2).y1, Sankaku(2).x2, Sankaku(2).y2), 4)))
        ' Side a of triangle 1 becomes 6: s = 6.75 and area √(6.75·0.75·3.25·2.75) ≈ 6.727, shown
        ' as 6.73. Triangle 2 keeps 6.95, since its own sides are untouched.
        App.Run(Sub() AppFixture.EditCell(C(Of C1FlexGrid)("gridMenseki"), 1, 1, "6"))
        Assert.Equal("(1)|6.00|3.50|4.00|6.73|", Cells("gridMenseki", 1))

        ' A note is kept on its triangle and, like any edit, can be undone.
        App.Run(Sub() AppFixture.EditCell(C(Of C1FlexGrid)("gridMenseki"), 2, 5, "芝生"))
        ' Column 5 is the note column, and its text lands in Comment1 of triangle 2.
        Assert.Equal("芝生", App.Run(Function() Sankaku(2).Comment1))
        ' Undo takes back only the note: row 2 loses it, while row 1 keeps side a at 6.00.
        App.Run(Sub() Click("cmdFunctionUndo"))
        Assert.Equal("(2)|3.50|4.00|5.00|6.95|", Cells("gridMenseki", 2))
        Assert.Equal("(1)|6.00|3.50|4.00|6.73|", Cells("gridMenseki", 1))
    End Sub

    <Fact>
    Public Sub AreaTableRefusesValuesOutOfRange()
        App.FirstTriangle("5", "3", "4")
        ' Message boxes are answered OK, and their texts are collected in App.Messages for the
        ' assertion below.
        App.Answer(DialogResult.OK)
        Dim kept = App.Run(Function()
                               Dim g = C(Of C1FlexGrid)("gridMenseki")
                               For Each value In {"0", "2000", "x", "1.23456"}
                                   ' Column 3 is side c of triangle 1. Values 0 and 2000 lie
                                   ' outside 0.0001 to 1000, "x" is not a number, and 1.23456 has
                                   ' five decimals.
                                   AppFixture.EditCell(g, 1, 3, value)
                                   AppFixture.Raise(g.Editor, "OnKeyDown", New KeyEventArgs(Keys.Escape))
                               Next
                               ' The area and the total row are not for editing.
                               AppFixture.Raise(g, "OnKeyDown", New KeyEventArgs(Keys.Right))
                               ' Right moves from the last edited cell, row 1 column 3, to the
                               ' area in column 4; F2 there must open no editor.
                               AppFixture.Raise(g, "OnKeyDown", New KeyEventArgs(Keys.F2))
                               Dim areaOpen = g.Editor IsNot Nothing
                               ' Down moves to the total row, row 2 when there is a single
                               ' triangle, where F2 must open no editor either.
                               AppFixture.Raise(g, "OnKeyDown", New KeyEventArgs(Keys.Down))
                               AppFixture.Raise(g, "OnKeyDown", New KeyEventArgs(Keys.F2))
                               ' Sankaku(1).Ao is still 4, so none of the refused values reached
                               ' side c.
                               Return areaOpen & " " & (g.Editor IsNot Nothing) & " " & Sankaku(1).Ao
                           End Function)
        Assert.Equal({"0.0001～1000までの数値を入力してください。", "0.0001～1000までの数値を入力してください。",
                      "0.0001～1000までの数値を入力してください。", "小数点以下は4桁まで入力できます。"}, App.Messages)
        Assert.Equal("False False 4", kept)
    End Sub
    <Fact>
    Public Sub AreaTableEditThatMakesNoTriangleIsPutBackInItsOwnCell()
        App.FirstTriangle("5", "3", "4")
        NextTriangle(3, "4", "5")
        App.Answer(DialogResult.OK)
        ' 3, 100 and 5 cannot form a triangle, since 3 + 5 < 100, so a message is shown and every
        ' value goes back.
        App.Run(Sub() AppFixture.EditCell(C(Of C1FlexGrid)("gridMenseki"), 2, 2, "100"))
        ' The old text goes back into the edited cell, not into row 1.
        Assert.Equal("(1)|5.00|3.00|4.00|6.00|", Cells("gridMenseki", 1))
        ' The edited cell in row 2 reads 4.00 again, while row 1 keeps its own 3.00 in that
        ' column.
        Assert.Equal("(2)|3.00|4.00|5.00|6.00|", Cells("gridMenseki", 2))
        Assert.Equal({"三角形 (2) は、3.00m,100.00m,5.00mでは作成できません。" & vbCrLf & "変更を図面に反映しません。" & vbCrLf & "すべての数値を変更前の状態に戻します。"}, App.Messages)
    End Sub

    <Fact>
    Public Sub DrawingListAddsChoosesAndDeletesDrawings()
        App.FirstTriangle("5", "3", "4")
        NextTriangle(3, "4", "5")
        ' Snapshot of henCount(2) and of the coordinates of the first four Hen entries, compared
        ' before and after the cancelled 新規追加.
        Dim edges = Function() App.Run(Function() henCount(2) & " " & String.Join(",", Enumerable.Range(0, 4).Select(Function(i) Hen(i).x1 & ";" & Hen(i).y1 & ";" & Hen(i).x2 & ";" & Hen(i).y2)))
        Dim before = edges()
        App.Run(Sub()
                    C(Of RadioButton)("radioSelecterGunList").PerformClick()
                    ' 新規追加 typed into and cancelled leaves drawing 1 as it was.
                    Click("cmdSankakuAddNew")
                    ' 6, 5 and 5 give s = 8 and area √(8·2·3·3) = 12, the 12.00 of the new
                    ' drawing.
                    SetText("txtInputStartValueTeihen", "6", "txtInputStartValueAka", "5", "txtInputStartValueAo", "5")
                    Click("cmdInputStartValueCancel")
                End Sub)
        Assert.Equal(before, edges())
        App.Run(Sub()
                    Click("cmdSankakuAddNew")
                    SetText("txtInputStartValueTeihen", "6", "txtInputStartValueAka", "5", "txtInputStartValueAo", "5", "txtInputStartValueOutline", "池")
                    Click("cmdInputStartValueOK")
                    Click("cmdInputStartValueBlue")
                End Sub)
        ' Read from column 1: row 1 is the first drawing, 6 + 6 = 12.00 over 2 triangles, and row
        ' 2 the new one, 12.00 over 1. gridMenseki now shows only the new drawing, whose triangle
        ' is numbered (3) after the first drawing's two and carries 池 as its note.
        Assert.Equal({"|12.00|2|加算", "|12.00|1|加算"}, {Cells("gridGunList", 1, 1), Cells("gridGunList", 2, 1)})
        Assert.Equal("(3)|6.00|5.00|5.00|12.00|池", Cells("gridMenseki", 1))
        ' The first drawing is index 2 and the added one index 3, which is why sankakuCount(2) and
        ' henCount(2) in these tests count the first drawing.
        Assert.Equal(3, App.Run(Function() gnEditSankakuGunIndex))

        ' Choosing drawing 1 edits it again: its side 5 of triangle 2 takes the next triangle.
        App.Run(Sub() C(Of C1FlexGrid)("gridGunList").Row = 1)
        ' Setting Row alone switches the edited drawing.
        Assert.Equal(2, App.Run(Function() gnEditSankakuGunIndex))
        ' EdgeOf returns the first side of length 5 in edge order. Adding 5, 3 and 4 adds 6,
        ' giving 18.00 over 3 triangles.
        NextTriangle(5, "3", "4")
        Assert.Equal({"|18.00|3|加算", "|12.00|1|加算"}, {Cells("gridGunList", 1, 1), Cells("gridGunList", 2, 1)})

        App.Answer(DialogResult.OK)
        App.Run(Sub()
                    C(Of C1FlexGrid)("gridGunList").Row = 2
                    ' Row 2, the added drawing, is deleted once the confirmation is answered OK.
                    Click("cmdSankakuDelete")
                End Sub)
        Assert.Equal({"選択している図面を削除してよろしいですか？"}, App.Messages)
        ' One drawing is left with its 3 triangles, and the list holds a header plus one row.
        Assert.Equal("1 3", App.Run(Function() sankakuGunCount & " " & sankakuCount(2)))
        Assert.Equal(2, App.Run(Function() C(Of C1FlexGrid)("gridGunList").Rows.Count))
        App.Answer(DialogResult.OK)
        ' The last drawing cannot be removed; the program refuses with a message instead of
        ' asking.
        App.Run(Sub() Click("cmdSankakuDelete"))
        Assert.Equal({"図面は最低一つは必要なので削除できません。"}, App.Messages)
    End Sub
    <Fact>
    Public Sub DisplaySettingsShowTheCurrentValuesAndChangeTheDrawing()
        App.FirstTriangle("5", "3", "4")
        Dim shown = App.Run(Function()
                                C(Of RadioButton)("radioSelecterSetting").PerformClick()
                                Return String.Join("|", C(Of ComboBox)("cboFontSize").Text, C(Of CheckBox)("chkFontBold").Checked, C(Of ComboBox)("cboZumenName").Text,
                                                   C(Of ComboBox)("cboZumenHen").Text, C(Of TextBox)("txtZumenKakko").Text, C(Of CheckBox)("chkAutoZoom").Checked,
                                                   C(Of Control)("panelSetting").Visible, C(Of Control)("panelMenseki").Visible)
                            End Function)
        ' What the settings panel shows at the start: size 9, not bold, names as digits, sides as
        ' letters, brackets (), auto-zoom on, and the area panel hidden behind the settings.
        Assert.Equal("9|False|数字（1・2・3）|英字（a・b・c）|()|True|True|False", shown)

        Dim changed = App.Run(Function()
                                  C(Of ComboBox)("cboZumenName").SelectedIndex = 2
                                  ' Three characters are typed; only two are kept as the brackets,
                                  ' "[]".
                                  C(Of TextBox)("txtZumenKakko").Text = "[]]"
                                  ' Index 1 of cboZumenHen labels sides by their lengths, so
                                  ' Bangou1 reads 5.00.
                                  C(Of ComboBox)("cboZumenHen").SelectedIndex = 1
                                  C(Of ComboBox)("cboFontName").SelectedIndex = 0
                                  C(Of ComboBox)("cboFontSize").Text = "12"
                                  C(Of CheckBox)("chkFontBold").Checked = True
                                  C(Of CheckBox)("chkFontItalic").Checked = True
                                  C(Of CheckBox)("chkFontUnderLine").Checked = True
                                  C(Of CheckBox)("chkFontStrikeOut").Checked = True
                                  ' FontName is compared with the first item of cboFontName, not
                                  ' with a fixed name, so the result does not depend on which
                                  ' fonts are installed.
                                  Return String.Join("|", Sankaku(1).Bangou0, Sankaku(1).Bangou1, statusInput.FontName = ThatsNull(C(Of ComboBox)("cboFontName").Items(0)),
                                                     statusInput.FontSize, statusInput.FontBold, statusInput.FontItalic, statusInput.FontUnderline, statusInput.FontStrikethrough)
                              End Function)
        ' 英字（A・B・C） in the brackets [] (two characters at most), sides shown by their lengths.
        Assert.Equal("[A]|5.00|True|12|True|True|True|True", changed)
        Assert.Equal("[A]|5.00|3.00|4.00|6.00|", Cells("gridMenseki", 1))
        ' Index 4 gives hiragana and index 5 katakana in the same brackets. Index 2 is set again
        ' before returning, so the steps after this see letters.
        Assert.Equal("[あ] [ｱ]", App.Run(Function()
                                         C(Of ComboBox)("cboZumenName").SelectedIndex = 4
                                         Dim hiragana = Sankaku(1).Bangou0
                                         C(Of ComboBox)("cboZumenName").SelectedIndex = 5
                                         Dim katakana = Sankaku(1).Bangou0
                                         C(Of ComboBox)("cboZumenName").SelectedIndex = 2
                                         Return hiragana & " " & katakana
                                     End Function))
        Assert.Equal("3", App.Run(Function()
                                      ' Typing 1 leaves FontSize at 3.
                                      C(Of ComboBox)("cboFontSize").Text = "1"
                                      Return statusInput.FontSize.ToString()
                                  End Function))
        ' The area list takes the settings' place; then the settings again for the buttons below.
        Assert.Equal("False|True", App.Run(Function()
                                               ' Each radio button swaps which of the two panels is
                                               ' visible.
                                               C(Of RadioButton)("radioSelecterMenseki").PerformClick()
                                               Dim panels = C(Of Control)("panelSetting").Visible & "|" & C(Of Control)("panelMenseki").Visible
                                               C(Of RadioButton)("radioSelecterSetting").PerformClick()
                                               Return panels
                                           End Function))

        ' 初期値として保存 writes HeronSetting.xml, and the next start reads it back.
        App.Answer(DialogResult.OK)
        App.Run(Sub()
                    ' Back to 12 after the probe with 1, so 12 is the size that gets saved.
                    C(Of ComboBox)("cboFontSize").Text = "12"
                    Click("cmdSaveSettingFont")
                    Click("cmdSaveSettingZumen")
                End Sub)
        Assert.Equal(2, App.Messages.Count)
        Assert.StartsWith("図面入力画面の表示の初期値として設定を保存しました。", App.Messages(0))
        ' The font keys are read from the same Zumen group as the drawing keys; flags come back as
        ' 1 and the brackets as "[]".
        Assert.Equal("12|1|1|1|1|1|1|[]", String.Join("|", {"FontSize", "FontBold", "FontItalic", "FontStrikethrough", "FontUnderline", "ZumenName", "ZumenHen", "ZumenKakko"}.Select(Function(k) GetXmlSettingStr(gsSettingPath, "Zumen", k))))
        ' A new first triangle takes its look from the saved file: [A], size 12, and underline on.
        App.FirstTriangle("5", "3", "4")
        Assert.Equal("[A]|12|True", App.Run(Function() Sankaku(1).Bangou0 & "|" & statusInput.FontSize & "|" & statusInput.FontUnderline))
        ' Written back here as well as in Dispose, so the file is already restored when
        ' NewDocument runs.
        File.WriteAllBytes(gsSettingPath, mSetting)
        App.NewDocument()
    End Sub
    <Fact>
    Public Sub OtherSettingsRoundLengthsAndAreasAndAreSaved()
        ' 4.1234 shows as 4.12, but the area uses the whole value: s = 6.0617 and area ≈ 6.180,
        ' shown as 6.18.
        App.FirstTriangle("5", "3", "4.1234")
        Assert.Equal("(1)|5.00|3.00|4.12|6.18|", Cells("gridMenseki", 1))
        App.WithDialogs(Sub() Click("cmdFunctionSetting"),
                        ("FormDialogSetting", Sub(dialog)
                                                  ' Lengths to 1 place rounded down, areas to whole m² rounded up, line 0.5 mm, objects +20%.
                                                  AppFixture.Ctl(Of ComboBox)(dialog, "cboRoundPosLine").SelectedIndex = 1
                                                  AppFixture.Ctl(Of ComboBox)(dialog, "cboRoundMethodLine").SelectedIndex = 1
                                                  AppFixture.Ctl(Of ComboBox)(dialog, "cboRoundPosArea").SelectedIndex = 0
                                                  AppFixture.Ctl(Of ComboBox)(dialog, "cboRoundMethodArea").SelectedIndex = 2
                                                  AppFixture.Ctl(Of ComboBox)(dialog, "cboLineWidth").Text = "0.5"
                                                  AppFixture.Ctl(Of ComboBox)(dialog, "cboObjectSize").SelectedIndex = 1
                                                  AppFixture.Ctl(Of Button)(dialog, "cmdUpdate").PerformClick()
                                              End Sub))
        ' Heron of 5.0, 3.0 and 4.1 is 6.147…, rounded up to 7.
        Assert.Equal("(1)|5.0|3.0|4.1|7|", Cells("gridMenseki", 1))
        Assert.Equal("総面積(㎡) 7", Total())
        ' The line width is held in mm and the object size as a percentage, 100 + 20 = 120.
        Assert.Equal("0.5 120", App.Run(Function() gwLineWidthMM & " " & gnObjectSizePer))
        ' Combo boxes are saved by index, 1, 1, 0 and 2 as selected; the line width is saved as
        ' typed and the object size as a percentage.
        Assert.Equal("1|1|0|2|0.5|120", String.Join("|", {"RoundPosLine", "RoundMethodLine", "RoundPosArea", "RoundMethodArea", "LineWidth", "ObjectSizePer"}.Select(Function(k) GetXmlSettingStr(gsSettingPath, "Zumen", k))))

        ' A line width outside 0.1 to 2 mm is refused and the dialog stays open.
        App.Answer(DialogResult.OK)
        App.WithDialogs(Sub() Click("cmdFunctionSetting"),
                        ("FormDialogSetting", Sub(dialog)
                                                  AppFixture.Ctl(Of ComboBox)(dialog, "cboLineWidth").Text = "3"
                                                  AppFixture.Ctl(Of Button)(dialog, "cmdOk").PerformClick()
                                                  ' The dialog's Visible is added to App.Messages
                                                  ' after OK, so one assertion checks both the refusal
                                                  ' message and that the dialog stayed open.
                                                  App.Messages.Add(dialog.Visible.ToString())
                                                  AppFixture.Ctl(Of Button)(dialog, "cmdCancel").PerformClick()
                                              End Sub))
        Assert.Equal({"罫線の太さは 0.1mmから 2mmの間で入力してください。", "True"}, App.Messages)
        ' Cancel keeps the width from the earlier update, 0.5.
        Assert.Equal(0.5D, App.Run(Function() gwLineWidthMM))
        File.WriteAllBytes(gsSettingPath, mSetting)
        App.NewDocument()
        ' Applies the object size in gnObjectSizePer to frmMakeOperate's controls again through
        ' gclsResizeObject.
        App.Run(Sub() frmMakeOperate.gclsResizeObject.Resize(gnObjectSizePer))
    End Sub

    <Fact>
    Public Sub SwitchingScreensHandsTheDrawingToThePrintLayoutAndBack()
        App.NewDocument()
        ' With no triangle, switching to the print layout is refused with a message.
        App.Run(Sub() AppFixture.Ctl(Of RadioButton)(frmSwitch, "radioSwitchPreview").PerformClick())
        Assert.Equal({"三角形を作成もしくは読込してください。"}, App.Messages)
        ' The program stays on the input screen, and the input switch is checked again.
        Assert.Equal("eInput True", App.Run(Function() geShowForm.ToString() & " " & AppFixture.Ctl(Of RadioButton)(frmSwitch, "radioSwitchInput").Checked))

        App.FirstTriangle("5", "3", "4")
        ' Queued with BeginInvoke rather than run through App.Run, so this thread stays free to
        ' find the paper dialog that the first visit opens and press its OK.
        frmMain.BeginInvoke(New Action(Sub() AppFixture.Ctl(Of RadioButton)(frmSwitch, "radioSwitchPreview").PerformClick()))
        ' The first visit lays the sheet out and asks for the paper.
        Dim shown = ""
        ' Polls up to 200 times, 50 ms apart (about 10 s), until the layout is shown and both
        ' input forms are hidden.
        For i = 1 To 200
            shown = App.Run(Function()
                                Dim paper = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType().Name = "FormDialogPrinterSetting" AndAlso x.Visible)
                                If paper IsNot Nothing Then AppFixture.Ctl(Of Button)(paper, "cmdOK").PerformClick()
                                Return geShowForm.ToString() & " " & frmPreview.Visible & " " & frmMake.Visible & " " & frmMakeOperate.Visible
                            End Function)
            If shown = "ePreview True False False" Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Assert.Equal("ePreview True False False", shown)
        ' The print layout's table, Hyou(1), carries triangle 1's area, 6.00, and its number, (1).
        Assert.Equal("6.00 (1)", App.Run(Function() Hyou(1).Item(1).Total & " " & Sankaku(1).Bangou0))

        ' Switching back shows both input forms again, with the area table intact.
        App.Run(Sub() AppFixture.Ctl(Of RadioButton)(frmSwitch, "radioSwitchInput").PerformClick())
        Assert.Equal("eInput False True True", App.Run(Function() geShowForm.ToString() & " " & frmPreview.Visible & " " & frmMake.Visible & " " & frmMakeOperate.Visible))
        Assert.Equal("(1)|5.00|3.00|4.00|6.00|", Cells("gridMenseki", 1))
        ' A 3-4-5 triangle on side 3 adds 6, giving 12.00 in all, so input carries on as it did
        ' before the switch.
        NextTriangle(3, "4", "5")
        Assert.Equal("総面積(㎡) 12.00", Total())
    End Sub
End Class
