' Runs the drawing and editing window. It owns the picture box picMain, turns keys and mouse
' gestures into edits of the shared Sankaku and Hen arrays, and redraws them through a pan and
' zoom transform. World coordinates map to pixels as screenX = x / viewScale - viewPointCenterX
' and screenY = viewPointCenterY - y / viewScale, so viewScale is world units per pixel and the
' two centre values are pixel offsets. Each pan or zoom edits these globals and copies them into
' the *Before globals, which ResizeForm restores. Keys from both the form and picMain go through
' ProcPreviewKeyDown into BranchOperation, and the mouse handlers call it too. Most redraws run
' ClearScreen for a fresh bitmap, then DrawPicSankaku, then BranchOperation with Keys.None to
' paint the selected Hen in red on top.
Option Strict Off
Option Explicit On

Friend Class FormMake
	Inherits System.Windows.Forms.Form
	
	'描画モードフラグ
	Private mbAutoRedraw As Boolean
	'描画線幅
	Private mwDrawWidth As Double
	
    '現在座標
    Private mouseX As Integer, mouseY As Integer
	' マウスムーブモード   1:ダウン =>不活性, ラインクリック=>寸法入力
	' マウスムーブモード   2:ダウン =>不活性, ムーブ=>画面スクロール
	' マウスムーブモード  10:ダウン =>不活性, ムーブ=>画面拡大縮小
	Private mouseMoveMode As Integer
	
	''' <summary>
	''' ShowScale flips this flag and then redraws the picture.
	''' </summary>
	Friend gbShowScale As Boolean
	Friend gbNotFocus As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        ' The form becomes an MDI child of the default frmMain instance, and that parent is shown
        ' as soon as this form is constructed.
        Me.MdiParent = frmMain
        frmMain.Show()
    End Sub
	
	'''''''' '''''''' '''''''''
	' ＣＯＭＭＯＮ分関数機能
	'''''''' '''''''' '''''''''
	
    '********************************************
    ' Function Features  : キーとシフトの組合せによる処理分岐
    ' Arguments          : KeyCode .... 仮想キーコード
    '                      Shift ...... シフトの状態
    ' Return Values      : None
    ' Comment            : None
    ' Date of Creation   : 2007/11/07
    ' Date of Last Change: 2007/11/07
    '********************************************
    Friend Sub BranchOperation(ByVal KeyCode As Integer, ByVal Shift As Integer)

        ' Errors jump to ErrorHandler, which calls ErrorShori and resumes at the statement after
        ' the failing one. On normal completion the Select falls through to the label with
        ' Err.Number at zero, so nothing happens there.
        On Error GoTo ErrorHandler

        '詳細化
        Select Case KeyCode

            '############################################################
            Case System.Windows.Forms.Keys.None
                '色付き三角形が一つもなければ、選択しない
                If sankakuCount(sankakuGunCount + 1) = 0 Then Exit Sub

                ' Keys.None is not a pressed key here. Callers pass it after a redraw so that the
                ' current Hen is painted in red over the fresh picture.
                Call DrawPicCurrentHen(currentHen, True)

                '############################################################
            Case System.Windows.Forms.Keys.Enter

                ' Enter opens dimension input for the current Hen. It needs at least one Sankaku
                ' in the group being edited and is ignored in point mode.
                If sankakuCount(gnEditSankakuGunIndex) < 1 Then
                    MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Exit Sub
                End If
                If geAddSankaku = genumAddSankaku.ePointMode Then
                    Exit Sub
                End If

                ' Going through eNormal and clearing inputValue first means the input panel opens
                ' with empty values, even if it was already showing.
                frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)
                inputValue.Clear()
                frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eInput)


                '############################################################
            Case System.Windows.Forms.Keys.Escape
                ' Escape only returns the operate panel to its normal mode; the drawing is not
                ' touched.
                frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)


                '############################################################
            Case System.Windows.Forms.Keys.Space
                ' Space rebuilds the last Sankaku of the edited group with Aka and Ao exchanged.
                ' The path depends on how many Sankaku the group holds (the difference of the two
                ' cumulative counts); with none, both branches are skipped and nothing changes.
                If sankakuGunCount < 1 Then
                    MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Exit Sub
                End If
                If geAddSankaku = genumAddSankaku.ePointMode Then
                    Exit Sub
                End If

                frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)

                ' Several Sankaku: the last one is deleted and added again from inputValue, which
                ' holds Aka and Ao already swapped, on the Hen it was built on.
                If sankakuCount(gnEditSankakuGunIndex) - sankakuCount(gnEditSankakuGunIndex - 1) > 1 Then
                    Dim currentHenTemp As Integer
                    currentHenTemp = currentHen
                    ' MotoHen is offset by the previous group's henCount to give an index into
                    ' Hen; when Aok is non-zero, one more is subtracted from that index.
                    currentHen = Sankaku(sankakuCount(gnEditSankakuGunIndex)).MotoHen + henCount(gnEditSankakuGunIndex - 1)
                    inputValue.Clear()
                    inputValue.Ao = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aka
                    inputValue.Aka = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Ao
                    If Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aok <> 0 Then
                        currentHen = currentHen - 1
                    End If
                    inputValue.Akak = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Akak
                    inputValue.Aok = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aok
                    inputValue.Comment1 = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Comment1
                    inputValue.Comment2 = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Comment2
                    ' Order matters: SankakuSakujo(False) removes the last entry before
                    ' SankakuTuika builds the replacement from inputValue, and if the add fails
                    ' clsUndo.UndoLastPoint is called.
                    SankakuSakujo(False)
                    If Not SankakuTuika() Then clsUndo.UndoLastPoint()
                    CheckMaxPoint(0)
                    TriangleNameTuke()
                    ClearScreen()
                    ' currentHen was set above only for the rebuild; the earlier selection is put
                    ' back before the highlight is drawn.
                    currentHen = currentHenTemp
                    TriangleNameIti(gnEditSankakuGunIndex - 1)
                    DrawPicSankaku(Me.picMain, viewScale, genumTargetForm.eInput)
                    BranchOperation(System.Windows.Forms.Keys.None, 0)
                    frmMakeOperate.SetGridMenseki()
                    ' The undo snapshot is taken last, after the redraw and grid area update, so
                    ' it records the finished state.
                    clsUndo.MakeUndoData()
                ElseIf sankakuCount(gnEditSankakuGunIndex) - sankakuCount(gnEditSankakuGunIndex - 1) = 1 Then
                    ' One Sankaku: a second entry is added on the group's last Hen. Its third
                    ' vertex is copied back onto the first with y negated, and the added entry is
                    ' then deleted again.
                    inputValue.Clear()
                    inputValue.Aka = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aka
                    inputValue.Ao = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Ao
                    inputValue.Akak = 0
                    inputValue.Aok = 0
                    inputValue.Comment1 = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Comment1
                    inputValue.Comment2 = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Comment2
                    currentHen = henCount(gnEditSankakuGunIndex)
                    Dim PmTemp As Integer
                    ' Pm of the group's last Hen is saved here and written back to Hen(n - 1)
                    ' after the add, where n is the group's henCount at that later point.
                    PmTemp = Hen(henCount(gnEditSankakuGunIndex)).Pm

                    If Not SankakuTuika() Then clsUndo.UndoLastPoint()

                    ' The entry at sankakuCount(g) - 1 takes the third vertex (y negated), Aka,
                    ' Akak, Ao and Aok from the entry at sankakuCount(g).
                    Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).x3 = Sankaku(sankakuCount(gnEditSankakuGunIndex)).x3
                    Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).y3 = -Sankaku(sankakuCount(gnEditSankakuGunIndex)).y3
                    Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).Aka = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aka
                    Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).Akak = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Akak
                    Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).Ao = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Ao
                    Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).Aok = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aok
                    ' The two Hen entries meeting at that vertex, Hen(n - 3) at its end and Hen(n
                    ' - 2) at its start, are moved onto the new position so the outline stays
                    ' joined.
                    Hen(henCount(gnEditSankakuGunIndex) - 3).x2 = Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).x3
                    Hen(henCount(gnEditSankakuGunIndex) - 3).y2 = Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).y3
                    Hen(henCount(gnEditSankakuGunIndex) - 2).x1 = Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).x3
                    Hen(henCount(gnEditSankakuGunIndex) - 2).y1 = Sankaku(sankakuCount(gnEditSankakuGunIndex) - 1).y3

                    ' Hen(n - 1) has its end point reset to (0, 0) and gets the saved Pm back.
                    Hen(henCount(gnEditSankakuGunIndex) - 1).x2 = 0
                    Hen(henCount(gnEditSankakuGunIndex) - 1).y2 = 0
                    Hen(henCount(gnEditSankakuGunIndex) - 1).Pm = PmTemp

                    Call SankakuSakujo(False)
                    Call CheckMaxPoint(0)
                    Call ClearScreen()

                    ' Exchanging Aka and Ao on the remaining entry gives the same swap that the
                    ' several-Sankaku path gets through inputValue.
                    Dim AkaTemp As Decimal
                    AkaTemp = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aka
                    Sankaku(sankakuCount(gnEditSankakuGunIndex)).Aka = Sankaku(sankakuCount(gnEditSankakuGunIndex)).Ao
                    Sankaku(sankakuCount(gnEditSankakuGunIndex)).Ao = AkaTemp
                    TriangleNameTuke()
                    TriangleNameItiAll()
                    DrawPicSankaku(Me.picMain, viewScale, genumTargetForm.eInput)
                    BranchOperation(System.Windows.Forms.Keys.None, 0)
                    frmMakeOperate.SetGridMenseki()
                    clsUndo.MakeUndoData()
                End If

                '############################################################
            Case System.Windows.Forms.Keys.Delete
                ' Delete is ignored in point mode and refused when no group holds any Sankaku.
                If geAddSankaku = genumAddSankaku.ePointMode Then
                    Exit Sub
                End If

                If sankakuCount(sankakuGunCount + 1) < 1 Then
                    MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
                    Exit Sub
                End If

                ' SankakuSakujo(True) performs the removal; the reset below runs only when it
                ' returns False. That reset zeroes SLL(0) to SLL(3) of the group's last Sankaku,
                ' sets viewScale to 0 so that RefreshForm refits the view, and records an undo
                ' snapshot.
                If Not SankakuSakujo(True) Then
                    Sankaku(sankakuCount(gnEditSankakuGunIndex)).SLL(0) = 0
                    Sankaku(sankakuCount(gnEditSankakuGunIndex)).SLL(1) = 0
                    Sankaku(sankakuCount(gnEditSankakuGunIndex)).SLL(2) = 0
                    Sankaku(sankakuCount(gnEditSankakuGunIndex)).SLL(3) = 0
                    viewScale = 0
                    Call CheckMaxPoint(0)
                    Call RefreshForm()
                    Call ClearScreen()
                    Call DrawPicSankaku(Me.picMain, viewScale, genumTargetForm.eInput)
                    Call BranchOperation(System.Windows.Forms.Keys.None, 0)
                    clsUndo.MakeUndoData()
                    frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)
                End If

            ' Shift holds the mask built in ProcPreviewKeyDown: 0 means no modifier and 2 means
            ' Ctrl alone. PageDown selects the next Hen and Ctrl+PageDown zooms out; other
            ' combinations, such as Ctrl+Shift (3), do nothing.
            Case System.Windows.Forms.Keys.PageDown
                If Shift = 0 Then
                    SelectCurrentHen2()
                ElseIf Shift = 2 Then
                    ZoomOut()
                End If
            ' PageUp mirrors PageDown: it selects the previous Hen, or zooms in when Ctrl is held.
            Case System.Windows.Forms.Keys.PageUp
                If Shift = 0 Then
                    SelectCurrentHen1()
                ElseIf Shift = 2 Then
                    ZoomIn()
                End If

        End Select

ErrorHandler:
        If Err.Number Then
            Call ErrorShori("frmMake-BranchOperation")
            Resume Next
        End If

    End Sub

    '''''''' '''''''' '''''''''
    ' Local分関数機能
    '''''''' '''''''' '''''''''

    '********************************************
    ' Function Features  : 座標から一番近い線分を探し、線分番号を取得する
    ' Arguments          : X, Y ... マウスクリック位置
    ' Return Values      : integer ... 線分番号
    ' Comment            : None
    ' Date of Creation   : 2007/9/03
    ' Date of Last Change: 2007/9/03
    '********************************************
    Private Function NearestLine(ByVal X As Double, ByVal Y As Double) As Integer

        ' minDistance is the pick tolerance. maxX holds the shortest distance found so far and
        ' starts from the client width plus height as a large first value.
        Dim minDistance As Double       'クリック座標から線分とみなす距離
        Dim maxX As Double              'これまでの最短距離
        Dim henIndex As Integer         '計算中の線分index

        On Error GoTo ErrorHandler

        ' Returns the index of the Hen in the edited group that lies closest to (X, Y), in world
        ' units, or 0 when no Hen is within the tolerance.
        maxX = ClientRectangle.Width + ClientRectangle.Height
        NearestLine = 0
        ' The tolerance is ten pixels converted to world units; for example, at viewScale 0.5 it
        ' is 5 world units.
        minDistance = 10 * viewScale

        'クリック座標始点、終点と最も近い線分を探す
        For henIndex = henCount(gnEditSankakuGunIndex - 1) + 1 To henCount(gnEditSankakuGunIndex)
            '線分の範囲内であればクリック座標と線分の距離を求める
            If Hen(henIndex).x1 - minDistance < X And X < Hen(henIndex).x2 + minDistance OrElse _
                Hen(henIndex).x2 - minDistance < X And X < Hen(henIndex).x1 + minDistance Then
                ' The x and y tests accept the point only inside the segment's bounding box grown
                ' by the tolerance, checked for both endpoint orders. This keeps the pick near the
                ' segment itself, because CalcDistanceLineToPoint measures to the whole infinite
                ' line.
                If Hen(henIndex).y1 - minDistance < Y And Y < Hen(henIndex).y2 + minDistance OrElse _
                    Hen(henIndex).y2 - minDistance < Y And Y < Hen(henIndex).y1 + minDistance Then
                    'クリック座標に一番近いのかどうかを判断する
                    If CalcDistanceLineToPoint(henIndex, X, Y) < minDistance Then
                        ' The strict less-than keeps the first Hen found when two lie at the same
                        ' distance.
                        If CalcDistanceLineToPoint(henIndex, X, Y) < maxX Then
                            maxX = CalcDistanceLineToPoint(henIndex, X, Y)
                            NearestLine = henIndex
                        End If
                    End If
                End If
            End If
        Next henIndex

' After ErrorShori, Resume Next continues with the next statement, so a Hen that raises an error
' is passed over and the search goes on.
ErrorHandler:
        If Err.Number Then
            Call ErrorShori("frmMake-NearestLine")
            Resume Next
        End If

    End Function

    '********************************************
    ' Function Features  : 直線－点間距離を求める
    ' Arguments          : currentHen .... 指定線分index
    '                      X, Y ....... 点座標
    ' Return Values      : Double ....... 直線－点間距離
    ' Comment            : None
    ' Date of Creation   : 2007/9/03
    ' Date of Last Change: 2007/9/03
    '********************************************
    Private Function CalcDistanceLineToPoint(ByVal currentHen As Integer, ByVal X As Double, ByVal Y As Double) As Double

        ' Measures the perpendicular distance from (X, Y) to the infinite line through
        ' Hen(currentHen); here the parameter currentHen hides the module-level variable of the
        ' same name. Vertical and horizontal lines are handled first, so the slope is computed
        ' only when x1 differs from x2.
        Dim a As Double '直線式の傾き

        On Error GoTo ErrorHandler

        If Hen(currentHen).x1 = Hen(currentHen).x2 Then
            CalcDistanceLineToPoint = System.Math.Abs(Hen(currentHen).x1 - X)
        ElseIf Hen(currentHen).y1 = Hen(currentHen).y2 Then
            CalcDistanceLineToPoint = System.Math.Abs(Hen(currentHen).y1 - Y)
        Else
            'クリック座標と直線 y = a * (x - x1) + y1 との距離を求める
            a = (Hen(currentHen).y1 - Hen(currentHen).y2) / (Hen(currentHen).x1 - Hen(currentHen).x2)

            ' This is |a*X - Y - a*x1 + y1| / sqrt(a^2 + 1), written as a square raised to the
            ' power 0.5. For example, the Hen from (0,0) to (2,2) gives a = 1, and the point (2,0)
            ' lies |2 - 0| / sqrt 2 ≈ 1.414 away.
            CalcDistanceLineToPoint = ((a * X - Y - a * Hen(currentHen).x1 + Hen(currentHen).y1) ^ 2 / (a ^ 2 + 1)) ^ 0.5
        End If

' If an error occurs, execution resumes after the failing statement, and the function then returns
' its default of 0 unless a later assignment ran.
ErrorHandler:
        If Err.Number Then
            Call ErrorShori("frmMake-CalcDistanceLineToPoint")
            Resume Next
        End If
    End Function

    '********************************************
    ' Function Features  : 表示エリアサイズを取得し、自動拡大縮小の場合は縮尺を計算する
    ' Argument s         : 
    ' Return Values      : None
    ' Comment            : None
    ' Date of Creation   : 2007/11/07
    ' Date of Last Change: 2007/11/07
    '********************************************
    Friend Sub ResizeForm()
        ' Sets viewScale and the centre offsets so that the whole drawing fits picMain when auto
        ' zoom applies; otherwise it brings back the last saved view from the *Before globals.
        Dim picHeight As Integer, picWidth As Integer               '表示エリア

        On Error GoTo ErrorHandler

        picHeight = picMain.Height
        picWidth = picMain.Width

        ' With a zero-sized picture box the divisions below would divide by zero, so the method
        ' reports the problem and leaves the view unchanged.
        If picHeight = 0 OrElse picWidth = 0 Then
            MsgBox("エラー" & vbCrLf & _
                   "  図面を別名で保存後、本ソフトを立ち上げなおしてください" & vbCrLf & vbCrLf & _
                   "エラー番号 : 7", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        End If

        ' With no saved view (viewScaleBefore is 0) there is nothing to restore, so auto zoom is
        ' switched on and stays on until other code clears it.
        If gbInoutTriangleAutoZoom = False AndAlso viewScaleBefore = 0 Then
            gbInoutTriangleAutoZoom = True
        End If

        If gbInoutTriangleAutoZoom = True Then
            ' The larger of the two world-per-pixel ratios wins, so both extents fit. For example,
            ' with viewSankakuRatio 1, extents of 1000 by 500 in a 500 by 400 box give 2 and 1.25,
            ' so viewScale becomes 2 and the height has room to spare.
            Select Case (pointXMax - pointXMin) / viewSankakuRatio / picWidth - (pointYMax - pointYMin) / viewSankakuRatio / picHeight
                Case Is >= 0
                    viewScale = (pointXMax - pointXMin) / viewSankakuRatio / picWidth
                Case Is < 0
                    viewScale = (pointYMax - pointYMin) / viewSankakuRatio / picHeight
            End Select

            ' The offsets place the midpoint of the extents in the middle of the box: screenX =
            ' midX / viewScale - viewPointCenterX works out to picWidth / 2, and screenY likewise
            ' to picHeight / 2.
            viewPointCenterX = (pointXMin + pointXMax) * 0.5 / viewScale - picWidth * 0.5
            viewPointCenterY = (pointYMax + pointYMin) * 0.5 / viewScale + picHeight * 0.5

            ' Saving into the *Before globals lets later Resize events and RefreshForm restore
            ' this view while auto zoom is off.
            viewScaleBefore = viewScale
            viewPointCenterXBefore = viewPointCenterX
            viewPointCenterYBefore = viewPointCenterY
        Else

            viewScale = viewScaleBefore
            viewPointCenterX = viewPointCenterXBefore
            viewPointCenterY = viewPointCenterYBefore

        End If

ErrorHandler:
        If Err.Number Then
            Call ErrorShori("frmMake-Resize")
            Resume Next
        End If

    End Sub

    '********************************************
    ' Function Features  : フォームのKeyDownイベント
    ' Arguments          : KeyCode, Shift ...
    ' Return Values      : None
    ' Comment            : None
    ' Date of Creation   : 2007/11/07
    ' Date of Last Change: 2007/11/07
    '********************************************
    Private Sub FormMake_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        On Error Resume Next
        ProcFormKeyDown(e)
        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The form-level PreviewKeyDown is routed to the same handler as picMain's, so keys act
    ''' whichever of the two has focus.
    ''' </summary>
    Private Sub FormMake_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles MyBase.PreviewKeyDown
        On Error Resume Next
        ProcPreviewKeyDown(e)
        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    Friend Sub ProcFormKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        On Error Resume Next
        Exit Sub
    End Sub

    Friend Sub ProcPreviewKeyDown(ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        On Error Resume Next

        ' Builds a modifier mask in which Shift adds 1, Ctrl adds 2 and Alt adds 4, so Ctrl+Shift
        ' gives 3.
        Dim lngShift As Integer
        If (e.KeyData And Keys.Shift) = Keys.Shift Then
            lngShift = lngShift + 1
        End If
        If (e.KeyData And Keys.Control) = Keys.Control OrElse (e.KeyData And Keys.ControlKey) = Keys.ControlKey Then
            lngShift = lngShift + 2
        End If
        If (e.KeyData And Keys.Alt) = Keys.Alt Then
            lngShift = lngShift + 4
        End If

        ' Only the keys BranchOperation handles are forwarded; Ctrl+Z with no other modifier (mask
        ' exactly 2) triggers Undo.
        Select Case e.KeyCode
            Case Keys.None, Keys.Enter, Keys.Escape, Keys.Space, Keys.PageUp, Keys.PageDown, Keys.Delete
                BranchOperation(e.KeyCode, lngShift)
            Case Keys.Z
                If lngShift = 2 Then Call Undo()
        End Select

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '********************************************
    ' Function Features  : フォームのLoadイベント
    ' Argument s         : None
    ' Return Values      : None
    ' Comment            : None
    ' Date of Creation   : 2007/11/07
    ' Date of Last Change: 2007/11/07
    '********************************************
    Private Sub FormMake_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    Friend Sub RefreshForm()
        On Error Resume Next

        ' picHeight keeps its default of 0, so picMain is placed at the top-left and sized to the
        ' whole form. adjHeight becomes non-zero only when the form height is 0 or less, and then
        ' it forces a height of 1.
        Dim picHeight As Integer, adjHeight As Integer

        If Me.Height - picHeight <= 0 Then adjHeight = picHeight - Me.Height + 1
        picMain.SetBounds(0, picHeight, Me.Width, Me.Height - picHeight + adjHeight)

        ' gbFormResized is raised while the redraw runs, so a RefreshForm reached again during it
        ' skips this block. Nothing is drawn while the form is hidden or frmMain is Nothing.
        If gbFormResized = False AndAlso Not frmMain Is Nothing Then
            If Me.Visible = True Then
                gbFormResized = True

                ' A viewScale of 0 is the request to refit; ZoomFull, FileNew, Undo and the Delete
                ' key set it before calling here.
                If viewScale = 0 Then Call ResizeForm()

                ClearScreen()

                Call TriangleNameIti(gnEditSankakuGunIndex - 1)

                gbFormResized = False
                ' With no groups loaded only the blank bitmap remains, so the drawing and the
                ' highlight are skipped.
                If sankakuGunCount > 0 Then
                    ClearScreen()
                    DrawPicSankaku(Me.picMain, viewScale, genumTargetForm.eInput)
                    BranchOperation(System.Windows.Forms.Keys.None, 0)
                End If
                Me.Refresh()
            End If
        End If

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '********************************************
    ' Function Features  : フォームのResizeイベント
    ' Argument s         : None
    ' Return Values      : None
    ' Comment            : None
    ' Date of Creation   : 2007/11/07
    ' Date of Last Change: 2007/11/07
    '********************************************
    Private Sub FormMake_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next

        ' Each resize re-runs the fit, or restores the saved view, but does not draw; the drawing
        ' happens in RefreshForm.
        Call ResizeForm()

        If Err.Number Then
            Err.Clear()
        End If

    End Sub

    '********************************************
    ' Function Features  : ＨｅＲｏＮを(Demo)で使用しているビデオを呼び出す
    ' Argument s         : None
    ' Return Values      : None
    ' Comment            : Scrcam\Demo.Exe を起動する
    'Date of Creation   : 2007/11/07
    'Date of Last Change: 2007/11/07
    '********************************************
    Private Sub mnuDemo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        On Error Resume Next

        Dim strScrcamPath As String 'デモムービーフォルダパス

        strScrcamPath = gsAppPath & "Scrcam\"
        If System.IO.Directory.Exists(strScrcamPath) Then
            If System.IO.File.Exists(strScrcamPath & "Demo.Exe") Then Shell(strScrcamPath & "Demo.Exe", AppWinStyle.NormalFocus)
        Else : MsgBox("デモに必要なファイルが見つかりません。デモを中止します。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
        End If

        If Err.Number Then
            Err.Clear()
        End If

    End Sub

    Friend Sub ClearScreen()
        On Error Resume Next

        ' The old bitmap is disposed before a blank one replaces it at picMain's size. If picMain
        ' has no size yet, the primary screen's size is used, so the drawing code still has an
        ' image to draw into.
        If Not picMain.Image Is Nothing Then picMain.Image.Dispose()

        If picMain.Height = 0 OrElse picMain.Width = 0 Then
            picMain.Image = New System.Drawing.Bitmap(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height)
        Else
            picMain.Image = New System.Drawing.Bitmap(picMain.Width, picMain.Height)
        End If

        If Err.Number Then
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Draws one Hen onto the current bitmap: red when selected, otherwise in the group's outer
    ''' colour, which paints over an earlier red highlight. It draws into picMain.Image, so
    ''' ClearScreen must have created that image first.
    ''' </summary>
    Private Sub DrawPicCurrentHen(ByVal henIndex As Integer, ByVal bSelect As Boolean)
        On Error Resume Next

        Dim x1 As Double, y1 As Double '描画座標始点
        Dim x2 As Double, y2 As Double '描画座標終点
        Dim lngColor As System.Drawing.Color

        ' Nothing is drawn while henCount(2) is zero.
        If henCount(2) = 0 Then Exit Sub

        ' Converts world to pixels by dividing by viewScale and offsetting by the centre values,
        ' with y flipped so that world y grows upward on screen.
        x1 = Hen(henIndex).x1 / viewScale - viewPointCenterX
        y1 = viewPointCenterY - Hen(henIndex).y1 / viewScale
        x2 = Hen(henIndex).x2 / viewScale - viewPointCenterX
        y2 = viewPointCenterY - Hen(henIndex).y2 / viewScale

        If bSelect = True Then
            lngColor = System.Drawing.Color.Red
        Else
            ' IroOuter is an OLE colour value, converted with ColorTranslator.FromOle.
            lngColor = System.Drawing.ColorTranslator.FromOle(statusZumen(gnEditSankakuGunIndex - 1).IroOuter)
        End If

        Using objGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(picMain.Image)
            Using objPen As New System.Drawing.Pen(lngColor, CSng(gwLineWidth))
                DrawLine(objGraphics, objPen, x1, y1, x2, y2)
                objPen.Dispose()
            End Using
            objGraphics.Dispose()
        End Using

        '描画を反映
        picMain.Invalidate()

        If Err.Number Then
            Err.Clear()
        End If

    End Sub

    '************************************************************************************************
    'Private Subs
    '************************************************************************************************

    '********************************************
    ' Function Features  : Mouse Down Control
    ' Arguments          : None
    ' Return Values      : None
    ' Comment            : None
    ' Date of Creation   : 2007/9/09
    ' Date of Last Change: 2007/9/09
    '********************************************
    Private Sub picMain_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseDown
        On Error Resume Next

        ' A left press records the point and enters click mode 1, which MouseMove may turn into
        ' panning; a right press enters zoom-drag mode 10. The left button is tested first, so
        ' pressing both buttons gives mode 1.
        If (eventArgs.Button And System.Windows.Forms.MouseButtons.Left) = System.Windows.Forms.MouseButtons.Left Then
            mouseX = eventArgs.X : mouseY = eventArgs.Y 'マウス座標
            mouseMoveMode = 1
        ElseIf (eventArgs.Button And System.Windows.Forms.MouseButtons.Right) = System.Windows.Forms.MouseButtons.Right Then
            mouseX = eventArgs.X : mouseY = eventArgs.Y 'マウス座標
            mouseMoveMode = 10
        End If

        If Err.Number Then
            Err.Clear()
        End If

    End Sub

    Private Sub picMain_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMain.MouseHover
        On Error Resume Next

        ' In the listed panel modes, hovering gives picMain focus so that its PreviewKeyDown
        ' receives keys; focus is left alone while the grid is being edited.
        Select Case frmMakeOperate.geShowMode
            Case FormMakeOperate.genumShowMode.eNormal, _
                 FormMakeOperate.genumShowMode.eSetScale, _
                 FormMakeOperate.genumShowMode.eTemporaryScale

                If frmMakeOperate.IsGridEditing() = False AndAlso Me.picMain.Focused = False Then
                    Me.picMain.Focus()
                End If

        End Select

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '********************************************
    ' Function Features  : Mouse Move Control
    ' Arguments          : None
    ' Return Values      : None
    ' Comment            : None
    ' Date of Creation   : 2007/9/09
    ' Date of Last Change: 2007/9/09
    '********************************************
    Private Sub picMain_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseMove
        On Error Resume Next

        Dim dx As Double, dy As Double      'マウスの移動差分

        ' Panning and zooming stay inactive until the edited group holds at least one Sankaku.
        If sankakuCount(gnEditSankakuGunIndex) < 1 Then Exit Sub

        'クリックモード １）不活性エリア、バーの上で Down した時
        If mouseMoveMode = 1 AndAlso (System.Math.Abs(mouseX - eventArgs.X) > 10 OrElse _
                System.Math.Abs(mouseY - eventArgs.Y) > 10) Then
            ' Moving more than 10 pixels on either axis after a left press turns the click into a
            ' pan, so MouseUp will no longer pick a Hen.
            mouseMoveMode = 2
        End If

        If mouseMoveMode = 2 Then
            'マウス中心の計算 : マウスの移動している差分をこのフォームのセンタポイントから -= している。
            viewPointCenterX = viewPointCenterX - (eventArgs.X - mouseX)
            ' Subtracting the pixel delta from the x offset and adding it to the y offset moves
            ' the drawing with the cursor. For example, dragging 20 pixels right lowers
            ' viewPointCenterX by 20, so every point is drawn 20 pixels further right.
            viewPointCenterY = viewPointCenterY + (eventArgs.Y - mouseY)

            ' The new offsets are copied into the *Before values so a later resize restores the
            ' panned view instead of jumping back.
            viewPointCenterXBefore = viewPointCenterX
            viewPointCenterYBefore = viewPointCenterY

            '移動後のマウスの座標記録(次の move ivet の d マウス座標計算に使う)
            mouseX = eventArgs.X : mouseY = eventArgs.Y

            ClearScreen()
            Call TriangleNameIti(gnEditSankakuGunIndex - 1)
            DrawPicSankaku(picMain, viewScale, genumTargetForm.eInput)
            BranchOperation(System.Windows.Forms.Keys.None, 0)

        End If

        'マウス右クリック下ろしながら動かしている間の動作 
        If mouseMoveMode = 10 AndAlso (System.Math.Abs(mouseX - eventArgs.X) > 10 OrElse _
                System.Math.Abs(mouseY - eventArgs.Y) > 10) Then

            ' dx and dy are the cursor's offset from the form's client centre; the zoom formulas
            ' below use them to keep the world point under the cursor fixed.
            dx = eventArgs.X - Me.ClientRectangle.Width / 2
            dy = eventArgs.Y - Me.ClientRectangle.Height / 2

            ' Dragging upward zooms in; any other qualifying move, including a sideways one, zooms
            ' out. Each further step needs another 10 pixels, because mouseX and mouseY are reset
            ' after each step.
            If mouseY > eventArgs.Y Then
                ' Zooming in stops at this lower bound of viewScale; zooming out stops at
                ' viewScaleMin.
                If viewScale > viewScaleMax Then
                    ' The centre update keeps the point under the cursor fixed. At pixel mx that
                    ' point lies at (centreX + mx) * scale, so after dividing the scale by 1.5 the
                    ' new centre is 1.5 * (centreX + mx) - mx. Putting mx = width / 2 + dx gives
                    ' 1.5 * centreX + width * 0.25 + dx / 2, and y follows the same steps with the
                    ' signs flipped.
                    viewScale = viewScale / 1.5
                    'フォームの大きさと倍率 1.5 からセンタ座標が導かれる理屈はありません。
                    '完全に経験値で求められた係数です。  
                    viewPointCenterX = 1.5 * viewPointCenterX + Me.ClientRectangle.Width * 0.25 + dx / 2
                    viewPointCenterY = 1.5 * viewPointCenterY - Me.ClientRectangle.Height * 0.25 - dy / 2

                    viewScaleBefore = viewScale
                    viewPointCenterXBefore = viewPointCenterX
                    viewPointCenterYBefore = viewPointCenterY

                    ClearScreen()
                    Call TriangleNameIti(gnEditSankakuGunIndex - 1)
                    DrawPicSankaku(picMain, viewScale, genumTargetForm.eInput)
                    BranchOperation(System.Windows.Forms.Keys.None, 0)
                End If
            Else
                If viewScale < viewScaleMin Then
                    ' Zooming out is the inverse: the new centre is (centreX + mx) / 1.5 - mx,
                    ' which equals (2/3) * centreX - width / 6 - dx / 3, again keeping the
                    ' cursor's world point in place.
                    viewScale = viewScale * 1.5
                    'フォームの大きさと倍率 1.5 からセンタ座標が導かれる理屈はありません。
                    '完全に経験値で求められた係数です。  
                    viewPointCenterX = (2 / 3) * viewPointCenterX - Me.ClientRectangle.Width / 6 - (dx * 1 / 3)
                    viewPointCenterY = (2 / 3) * viewPointCenterY + Me.ClientRectangle.Height / 6 + (dy * 1 / 3)

                    viewScaleBefore = viewScale
                    viewPointCenterXBefore = viewPointCenterX
                    viewPointCenterYBefore = viewPointCenterY

                    ClearScreen()
                    Call TriangleNameIti(gnEditSankakuGunIndex - 1)
                    DrawPicSankaku(picMain, viewScale, genumTargetForm.eInput)
                    BranchOperation(System.Windows.Forms.Keys.None, 0)
                End If
            End If

            'マウス座標記録(次の move ivet の d マウス座標計算に使う)
            mouseX = eventArgs.X : mouseY = eventArgs.Y
        End If

        If Err.Number Then
            Err.Clear()
        End If

    End Sub

    '********************************************
    ' Function Features  : Mouse Up Control
    ' Arguments          : None
    ' Return Values      : None
    ' Comment            : None
    ' Date of Creation   : 2007/9/09
    ' Date of Last Change: 2007/9/09
    '********************************************
    Private Sub picMain_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseUp
        On Error Resume Next

        Dim henIndex As Integer 'クリック線分index
        Dim currentMouseButton As Integer       'マウスのボタン状態
        Dim currentMouseShift As Integer        'マウスのシフト状態  
        Dim currentX As Single              'マウスのcurrent x座標
        Dim currentY As Single              'マウスのcurrent y座標

        ' Only mode 1 is treated as a click, so a press that became a pan or zoom ends here
        ' without a pick; mouseMoveMode is reset to 0 at the end and on the no-hit exit.
        If sankakuCount(gnEditSankakuGunIndex) < 1 Then Exit Sub

        currentMouseButton = eventArgs.Button \ &H100000
        currentMouseShift = Control.ModifierKeys \ &H10000
        currentX = eventArgs.X
        currentY = eventArgs.Y

        'クリックモード １）不活性エリア、バーの上で Down した時
        If mouseMoveMode = 1 Then
            Select Case geAddSankaku
                Case genumAddSankaku.eLineMode '三角形創出モード
                    If sankakuCount(gnEditSankakuGunIndex) = 0 Then Exit Sub

                    '1. 指定座標から一番近い線分を探す
                    currentX = (viewPointCenterX + currentX) * viewScale
                    currentY = (viewPointCenterY - currentY) * viewScale
                    henIndex = NearestLine(currentX, currentY)
                    ' A click away from every Hen only ends click mode; the current selection
                    ' stays.
                    If 0 = henIndex Then
                        mouseMoveMode = 0
                        Exit Sub
                    End If

                    '線分設定クリア
                    DrawPicCurrentHen(currentHen, False)

                    ' The old Hen is repainted in its normal colour before currentHen changes, and
                    ' then the new one is painted red.
                    currentHen = henIndex 'クリック線分index設定
                    DrawPicCurrentHen(currentHen, True)

                    '2. 三角形移動を移動をキャンセルし、寸法入力欄を表示する
                    inputValue.Clear()
                    ' Sending Enter opens the dimension input for the Hen just picked, under the
                    ' same guards as the key itself.
                    BranchOperation(System.Windows.Forms.Keys.Enter, 0)
                Case genumAddSankaku.ePointMode '点創出モード

                    '指定座標に書き込み用点があれば、点を設定する
                    If frmMakeOperate.SetPointToValue(currentX, currentY) = True Then
                        Call RefreshForm()
                    End If

            End Select
        End If

        mouseMoveMode = 0

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '********************************************
    ' Function Features  : Mouse Wheel
    ' Arguments          : None
    ' Return Values      : None
    ' Comment            : None
    ' Date of Creation   : 2007/9/09
    ' Date of Last Change: 2007/9/09
    '********************************************
    Private Sub picMain_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picMain.MouseWheel
        On Error Resume Next

        Dim dx As Double, dy As Double  'マウスの移動差分

        ' Uses the same cursor-anchored zoom as the right-button drag. A positive Delta divides
        ' viewScale by 1.5 while it is above viewScaleMax, and a negative one multiplies it while
        ' it is below viewScaleMin; at a limit the wheel does nothing.
        dx = eventArgs.X - Me.ClientRectangle.Width / 2
        dy = eventArgs.Y - Me.ClientRectangle.Height / 2

        If eventArgs.Delta > 0 Then
            If viewScale > viewScaleMax Then
                viewScale = viewScale / 1.5
                'フォームの大きさと倍率 1.5 からセンタ座標が導かれる理屈はありません。
                '完全に経験値で求められた係数です。  
                viewPointCenterX = 1.5 * viewPointCenterX + Me.ClientRectangle.Width * 0.25 + dx / 2
                viewPointCenterY = 1.5 * viewPointCenterY - Me.ClientRectangle.Height * 0.25 - dy / 2

                viewScaleBefore = viewScale
                viewPointCenterXBefore = viewPointCenterX
                viewPointCenterYBefore = viewPointCenterY

                ClearScreen()
                Call TriangleNameIti(gnEditSankakuGunIndex - 1)
                DrawPicSankaku(picMain, viewScale, genumTargetForm.eInput)
                BranchOperation(System.Windows.Forms.Keys.None, 0)
            End If
        Else
            If viewScale < viewScaleMin Then
                viewScale = viewScale * 1.5
                'フォームの大きさと倍率 1.5 からセンタ座標が導かれる理屈はありません。
                '完全に経験値で求められた係数です。  
                viewPointCenterX = (2 / 3) * viewPointCenterX - Me.ClientRectangle.Width / 6 - (dx * 1 / 3)
                viewPointCenterY = (2 / 3) * viewPointCenterY + Me.ClientRectangle.Height / 6 + (dy * 1 / 3)

                viewScaleBefore = viewScale
                viewPointCenterXBefore = viewPointCenterX
                viewPointCenterYBefore = viewPointCenterY

                ClearScreen()
                Call TriangleNameIti(gnEditSankakuGunIndex - 1)
                DrawPicSankaku(picMain, viewScale, genumTargetForm.eInput)
                BranchOperation(System.Windows.Forms.Keys.None, 0)
            End If
        End If

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    Private Sub picMain_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles picMain.PreviewKeyDown
        On Error Resume Next
        ProcPreviewKeyDown(e)
        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '*********************************************
    'Function Features  : セーブ
    '                   : menu=mnuSave
    'Arguments          : None
    'Return Vales       : None
    'Comment            : FileSave()
    'Created            : 2007/7/24 (Tue)
    'Last Changed       : 2007/7/24 (Tue)
    '*********************************************
    Friend Sub FileSave()
        On Error Resume Next

        ' Saving is refused while the edited group holds no Sankaku; otherwise mdlSankaku.FileSave
        ' does the work.
        If sankakuCount(gnEditSankakuGunIndex) < 1 Then
            MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
        Else
            mdlSankaku.FileSave()

            If Err.Number Then
                Err.Clear()
            End If

        End If

    End Sub

    '*********************************************
    'Function Features  : 新規
    '                   : menu=mnuNew
    'Arguments          : None
    'Return Vales       : None
    'Comment            : FileNew()
    'Created            : 2007/7/24 (Tue)
    'Last Changed       : 2008/4/14 (Mon)      新規時　最終ファイル名設定
    '*********************************************
    Friend Sub FileNew()

        Dim z As Integer

        On Error Resume Next

        ' Ignored in point mode, like the other file commands here.
        If geAddSankaku = genumAddSankaku.ePointMode Then Exit Sub

        ' Asks before discarding the drawing; No is the default button.
        'Mono では Esc や閉じるボタンが Cancel を返すので、Yes のときだけ進む
        If sankakuCount(sankakuGunCount + 1) > 0 Then
            ' When no group holds a Sankaku, the prompt is skipped and the new drawing starts at
            ' once.
            If MsgBox("編集中の図面を破棄して、新しい図面ファイルを作成します。" & vbCrLf & vbCrLf & _
                            "よろしいですか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, gsMessageboxTitle) <> MsgBoxResult.Yes Then Exit Sub
        End If

        Call InitAll() ' 初期化

        sankakuFile(1).NowFileName = ""   '図面選択時に最終作業図面を選択するよう、なにもない状態にしておく
        ' Clearing gbLayouted makes the next ShowPreviewForm run the preview layout again.
        gbLayouted = False
        Call frmMain.SetTitle()     'Title

        ClearScreen()

        frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eInputStart)

        '新規ファイルを名前をつけて保存したときの最終ファイル名を決める
        '無題が使われていれば、”無題＊”で最初にかぶらないファイル名
        sankakuFile(1).NowFileName = ""

        ' Searches NowFilePath for the first unused name; Dir returns an empty string when no file
        ' matches. Str puts a space before positive numbers, so the names read "無題 1.he2", "無題
        ' 2.he2" and so on, and if the first two exist the new drawing gets "無題 3.he2".
        Do While sankakuFile(1).NowFileName = ""

            z = z + 1

            If Dir(sankakuFile(1).NowFilePath & "無題" & Str(z) & ".he2", FileAttribute.Normal) = "" Then
                sankakuFile(1).NowFileName = "無題" & Str(z) & ".he2"
            End If
        Loop

        frmMain.SetTitle()     'Title

        ' A viewScale of 0 makes RefreshForm call ResizeForm to refit, and the undo history then
        ' starts over for the new drawing.
        viewScale = 0 'Resizeでのfix値を表すもの
        CheckMaxPoint(0)
        Call RefreshForm()
        clsUndo.Clear()

        If Err.Number Then
            Err.Clear()
        End If

    End Sub

    '*********************************************
    'Function Features  : ファイル追加
    '                   : menu=mnuLoadAdd
    'Arguments          : None
    'Return Vales       : None
    'Comment            : FileLoadAddSankaku()
    'Created            : 2007/7/24 (Tue)
    'Last Changed       : 15.10.24(Sat)
    '*********************************************
    Friend Sub FileLoadAddSankaku()
        Dim temp As Integer

        On Error Resume Next

        If geAddSankaku = genumAddSankaku.ePointMode Then Exit Sub

        ' The group count is saved so that a FileLoad returning False leaves the existing groups
        ' as they were.
        temp = sankakuGunCount

        ' The statusZumen entry for the group about to be added, at index sankakuGunCount + 1, has
        ' its X, Y and Sonota reset when that entry already exists.
        If statusZumen.Count > sankakuGunCount + 1 Then
            statusZumen(sankakuGunCount + 1).X = 0
            statusZumen(sankakuGunCount + 1).Y = 0
            statusZumen(sankakuGunCount + 1).Sonota = ""
        End If

        If FileLoad("", True, True, True) = False Then sankakuGunCount = temp

        Call HyouSet(HyouKazu)

        CheckMaxPoint(0)
        'フォームをアクティブにした後にリサイズしないと、ツールバーの高さが更新されない
        Call RefreshForm()

        TriangleNameTuke()
        TriangleNameItiAll()
        Call HyouSet(HyouKazu)
        frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)
        ' Unlike FileLoadNew, the undo history is kept and a new snapshot is appended to it.
        clsUndo.MakeUndoData()
        If Err.Number Then
            Err.Clear()
        End If

    End Sub


    '*********************************************
    'Function Features  : 開く
    '                   : menu=mnuLoadNew
    'Arguments          : None
    'Return Vales       : None
    'Comment            : FileLoadNew()
    'Created            : 2007/7/24 (Tue)
    'Last Changed       : 2008/4/14 (Mon)      最終作業ファイルの名前保存
    '*********************************************
    Friend Sub FileLoadNew()
        Dim temp As Integer
        Dim tempCurrentSankakuGun As Integer

        On Error Resume Next

        If geAddSankaku = genumAddSankaku.ePointMode Then Exit Sub

        ' The group count and edited index are saved, then set to 0 and 2 so that FileLoad fills
        ' an empty model starting at group 2. On failure both values are put back and nothing is
        ' redrawn.
        temp = sankakuGunCount
        tempCurrentSankakuGun = gnEditSankakuGunIndex

        sankakuGunCount = 0
        gnEditSankakuGunIndex = 2
        If FileLoad("", False, False, False) = False Then
            sankakuGunCount = temp
            gnEditSankakuGunIndex = tempCurrentSankakuGun
            Exit Sub
        End If

        CheckMaxPoint(0)
        Call RefreshForm()

        TriangleNameTuke()
        TriangleNameItiAll()
        Call HyouSet(HyouKazu)
        frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)
        ' A fresh load clears the undo history, records the loaded state as its first snapshot and
        ' marks the drawing as unedited.
        clsUndo.Clear()
        clsUndo.MakeUndoData()
        gbEdited = False

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    Friend Sub ShowPreviewForm()
        On Error Resume Next

        If geAddSankaku = genumAddSankaku.ePointMode Then Exit Sub

        If sankakuGunCount < 1 Then
            MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        End If

        ' The preview layout command (Ctrl+Q sent to frmPreview) runs once until gbLayouted is
        ' cleared again, as FileNew does.
        If gbLayouted = False Then
            Call frmPreview.BranchOperation(System.Windows.Forms.Keys.Q, System.Windows.Forms.Keys.Control)
            gbLayouted = True
        End If

        geShowForm = genumTargetForm.ePreview
        TriangleNameTuke()
        TriangleNameItiAll()
        Call HyouSet(HyouKazu)

        '一度不可視位置に表示する
        Call frmPreview.SetBounds(10000, 10000, 0, 0, BoundsSpecified.Location)
        Call frmPreviewOperate.SetBounds(10000, 10000, 0, 0, BoundsSpecified.Location)
        frmPreview.Visible = True
        frmPreviewOperate.Visible = True
        'Visible した後
        frmPreviewOperate.InitForm()
        frmPreviewOperate.gclsResizeObject.Resize(gnObjectSizePer)

        ' Moves the forms to their final places: frmPreview just below frmSwitch, and
        ' frmPreviewOperate to the right of frmPreview. Only Location is applied, so the zero
        ' sizes are ignored.
        Call frmPreview.SetBounds(0, frmSwitch.Height, 0, 0, BoundsSpecified.Location)
        Call frmPreviewOperate.SetBounds(frmPreview.Width, 0, 0, 0, BoundsSpecified.Location)

        ' This window and its operate panel are hidden last, and frmSwitch is told that the
        ' preview is now the active view.
        Me.Visible = False
        frmMakeOperate.Visible = False

        frmSwitch.SetCheckButton(genumTargetForm.ePreview)

        If Err.Number Then
            Err.Clear()
        End If

    End Sub

    '*********************************************
    'Function Features  : 拡大
    '                   : menu=mnuZoomIn
    'Arguments          : None
    'Return Vales       : None
    'Comment            : ZoomIn() - 表示されている図を倍率を指定して拡大する
    'Created            : 2007/9/09 (Tue)
    'Last Changed       : 2007/9/09 (Tue)
    '*********************************************
    Friend Sub ZoomIn()
        On Error Resume Next

        ' Zooms around the client centre, not the cursor; the formula is the wheel's with dx = 0.
        ' For example, centreX 100 in an 800-pixel-wide client becomes 1.5 * 100 + 200 = 350.
        If sankakuCount(gnEditSankakuGunIndex) < 1 Then
            MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        End If

        If viewScale > viewScaleMax Then
            ' If the division would go below viewScaleMax, the scale is set to a fixed literal
            ' instead. Once viewScale is no longer above viewScaleMax, further ZoomIn calls show
            ' the limit message.
            viewScale = viewScale / 1.5
            ' クリックのたび1.5倍
            If viewScale < viewScaleMax Then viewScale = 0.00017636684
            viewPointCenterX = 1.5 * viewPointCenterX + Me.ClientRectangle.Width * 0.25
            viewPointCenterY = 1.5 * viewPointCenterY - Me.ClientRectangle.Height * 0.25

            viewScaleBefore = viewScale
            viewPointCenterXBefore = viewPointCenterX
            viewPointCenterYBefore = viewPointCenterY

            ClearScreen()
            Call TriangleNameIti(gnEditSankakuGunIndex - 1)
            DrawPicSankaku(picMain, viewScale, genumTargetForm.eInput)
            BranchOperation(System.Windows.Forms.Keys.None, 0)
        Else
            MsgBox("これ以上拡大できません", MsgBoxStyle.OkOnly, gsMessageboxTitle)
        End If

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '*********************************************
    'Function Features  : 縮小
    '                   : menu=mnuZoomOut
    'Arguments          : None
    'Return Vales       : None
    'Comment            : ZoomOut() - 表示されている図を倍率を指定して縮小する
    'Created            : 2007/9/09 (Tue)
    'Last Changed       : 2007/9/09 (Tue)
    '*********************************************
    Friend Sub ZoomOut()
        On Error Resume Next

        If sankakuCount(gnEditSankakuGunIndex) < 1 Then
            MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        End If

        ' Mirrors ZoomIn: viewScale grows by 1.5 while below viewScaleMin, a fixed literal
        ' replaces it on overshoot, and centreX becomes (2/3) * centreX - width / 6. For example,
        ' centreX 350 with width 800 gives 233.3 - 133.3 = 100, which undoes the ZoomIn example.
        If viewScale < viewScaleMin Then
            viewScale = viewScale * 1.5
            ' クリックのたび2/3
            If viewScale > viewScaleMin Then viewScale = 0.17636684
            viewPointCenterX = (2 / 3) * viewPointCenterX - Me.ClientRectangle.Width / 6
            viewPointCenterY = (2 / 3) * viewPointCenterY + Me.ClientRectangle.Height / 6

            viewScaleBefore = viewScale
            viewPointCenterXBefore = viewPointCenterX
            viewPointCenterYBefore = viewPointCenterY

            ClearScreen()
            Call TriangleNameIti(gnEditSankakuGunIndex - 1)
            DrawPicSankaku(picMain, viewScale, genumTargetForm.eInput)
            BranchOperation(System.Windows.Forms.Keys.None, 0)
        Else
            MsgBox("これ以上縮小できません", MsgBoxStyle.OkOnly, gsMessageboxTitle)
        End If

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '*********************************************
    'Function Features  : 全体表示
    '                   : menu=mnuZoomFull
    'Arguments          : None
    'Return Vales       : None
    'Comment            : ZoomFull() - 表示されている図を全体表示する
    'Created            : 2007/9/09 (Tue)
    'Last Changed       : 2007/9/09 (Tue)
    '                   : 2011/5/21 (Sat)      Spec Normalize
    '*********************************************
    Friend Sub ZoomFull()
        On Error Resume Next

        If sankakuGunCount < 1 Then
            MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        End If

        ' Setting viewScale to 0 hands the fit to ResizeForm through RefreshForm. If auto zoom is
        ' off and a saved view exists, ResizeForm restores that view instead of refitting.
        viewScale = 0 'Resizeでのfix値を表すもの
        CheckMaxPoint(0)
        Call RefreshForm()

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '*********************************************
    'Function Features  : 線分選択
    '                   : menu=mnuSelectHen1
    'Arguments          : None
    'Return Vales       : None
    'Comment            : SelectCurrentHen1()
    'Created            : 2007/9/09 (Tue)
    'Last Changed       : 2007/9/09 (Tue)
    '*********************************************
    Friend Sub SelectCurrentHen1()
        On Error Resume Next

        If sankakuCount(gnEditSankakuGunIndex) < 1 Then
            MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        End If

        If geAddSankaku = genumAddSankaku.ePointMode Then
            Exit Sub
        End If

        frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)

        '選択線分を解除する
        DrawPicCurrentHen(currentHen, False)

        ' Steps back through the edited group's Hen range, wrapping from the first to the last.
        ' For example, with henCount 4 for the previous group and 8 for this one, the range is 5
        ' to 8; 5 steps to 4, which is below 5, so 8 is selected.
        currentHen = currentHen - 1
        If currentHen < henCount(gnEditSankakuGunIndex - 1) + 1 Then currentHen = henCount(gnEditSankakuGunIndex)

        '選択線分を表示する
        DrawPicCurrentHen(currentHen, True)

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '*********************************************
    'Function Features  : 線分選択
    '                   : menu=mnuSelectHen2
    'Arguments          : None
    'Return Vales       : None
    'Comment            : SelectCurrentHen2()
    'Created            : 2007/9/09 (Tue)
    'Last Changed       : 2007/9/09 (Tue)
    '*********************************************
    Friend Sub SelectCurrentHen2()
        On Error Resume Next

        If sankakuCount(gnEditSankakuGunIndex) < 1 Then
            MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        End If

        If geAddSankaku = genumAddSankaku.ePointMode Then
            Exit Sub
        End If

        frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)

        '選択線分を解除する
        DrawPicCurrentHen(currentHen, False)

        ' Steps forward with wrap-around: in the range 5 to 8, 8 steps to 9 and wraps back to 5.
        currentHen = currentHen + 1
        If currentHen > henCount(gnEditSankakuGunIndex) Then currentHen = henCount(gnEditSankakuGunIndex - 1) + 1

        '選択線分を表示する
        DrawPicCurrentHen(currentHen, True)

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    Friend Sub ShowScale()
        On Error Resume Next

        If sankakuGunCount < 1 Then
            MsgBox("三角形を作成もしくは読込してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            Exit Sub
        End If

        If geAddSankaku = genumAddSankaku.ePointMode Then
            Exit Sub
        End If

        ' Flips gbShowScale, then redraws at the current view without moving it.
        If gbShowScale = False Then
            gbShowScale = True
        Else : gbShowScale = False
        End If

        ClearScreen()
        DrawPicSankaku(picMain, viewScale, genumTargetForm.eInput)
        BranchOperation(System.Windows.Forms.Keys.None, 0)

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    '*********************************************
    'Function Features  : 元にもどす  
    '                   : menu=mnuEditUndo
    'Arguments          : なし
    'Return Vales       : None
    'Comment            : Undo()
    'Created            : 2007/9/09 (Tue)
    'Last Changed       : 2008/1/08 (Tue)      対象ファイル制限処理実装
    '*********************************************
    Friend Sub Undo()
        On Error Resume Next

        ' clsUndo.Undo restores the stored state. CheckMaxPoint runs before viewScale is set to 0,
        ' so RefreshForm fits the view to the restored drawing, and the naming and table steps
        ' then run as they do after a load.
        clsUndo.Undo()

        frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)

        CheckMaxPoint(0)
        viewScale = 0 'undoでのfix値を表すもの
        Call RefreshForm()

        TriangleNameTuke()
        TriangleNameItiAll()
        Call HyouSet(HyouKazu)

        If Err.Number Then
            Err.Clear()
        End If
    End Sub

End Class
