''' <summary>
''' Scales a form's controls and one ImageList by a percentage, always measured from sizes recorded
''' once rather than from current sizes. Init stores the target form and walks its control tree
''' recursively, and for each control of a chosen type records its original bounds and font size in
''' a list. InitImageList separately records an ImageList's image size and clones of its images.
''' Resize rebuilds each recorded control's size and font from those originals, and rebuilds its
''' position when its parent is a GroupBox or Panel, then shows the form again. Dispose only drops
''' the references to the controls, the image list and the form.
''' </summary>
Friend Class ClassResizeObject
    Implements IDisposable

#Region "コンストラクタ/デストラクタ"
    Protected disposed As Boolean = False
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Only references are released, and no control or image is disposed here; the flag makes a
    ''' second call return at once.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Me.disposed Then Return

        If disposing Then
            ' Each entry's control reference is cleared before its slot is emptied, so no kept
            ' entry still points at a form control.
            For nc As Integer = 0 To Me.listObjectSize.Count - 1
                Me.listObjectSize(nc).SourceControl = Nothing
                Me.listObjectSize(nc) = Nothing
            Next
            Me.listObjectSize.Clear()
            Me.formParent = Nothing
            If Me.imageListSize IsNot Nothing Then
                Me.imageListSize.SourceImageListControl = Nothing
            End If
            Me.imageListSize = Nothing
        End If
        Me.disposed = True
    End Sub
#End Region

    ''' <summary>
    ''' Holds one entry per control that InitSizeAllChild picked, in depth-first order; Resize walks
    ''' the entries in that order.
    ''' </summary>
    Private listObjectSize As New List(Of ClassObjectSizeSource) '菴懈・縺輔l縺溘け繝ｩ繧ｹ縺ｮ萓句・謨ｰ菫晉蕗

    ''' <summary>
    ''' Set only by InitImageList; while it is Nothing, Resize skips the image list step.
    ''' </summary>
    Private imageListSize As ClassObjectSizeSource 'Nothing

    ''' <summary>
    ''' Holds clones of the images as they were when InitImageList ran; Init resets it to a single
    ''' empty slot.
    ''' </summary>
    Private imageOriginal() As Image '菴懈・縺輔l縺溘け繝ｩ繧ｹ縺ｮ萓句・謨ｰ菫晉蕗
    ''' <summary>
    ''' The last percentage applied; because it starts at 100, calling Resize(100) before any other
    ''' scale does nothing.
    ''' </summary>
    Private beforePer As Integer = 100 '蜑榊屓蜆ｲ蛟､菫晉蕗逕ｨ螟画焚
    Private formParent As Control '隕ｪ繧ｳ繝ｳ繝医Ο繝ｼ繝ｫ菫晉蕗

    ''' <summary>
    ''' 繝ｪ繧ｵ繧､繧ｺ蜃ｦ逅・・諠・ｱ蛻晄悄蛹冶ｪｭ霎ｼ(蜀肴署遉ｺ譎ょ・譛溷喧蜃ｦ逅・婿蠑・蜿門ｾ・
    ''' </summary>
    ''' <param name="formTarget">繝ｪ繧ｵ繧､繧ｺ蟇ｾ雎｡Form荳ｻ菴薙・菫晉蕗蜿ら・謨ｰ菫晉蕗・壼盾辣ｧ蜿門ｾ暦ｼ骼orm➡meForm謖・ｮ壽耳螂ｨ</param>
    ''' <remarks>謖・ｮ壽耳螂ｨ蜿門ｾ嶺ｾ句姚
    ''' Init(meForm)
    ''' Init(ProgMaster.Instance.frmMDI)
    ''' Init(Me.Parent)
    ''' </remarks>
    Friend Sub Init(ByRef formTarget As Form)
        On Error Resume Next

        '繝ｪ繝ｳ繧ｰ繝舌ャ繝倡ｮ｡逅・

        With Me.listObjectSize
            ' Clearing first means a second Init replaces the recorded controls instead of
            ' appending duplicates.
            .Clear()
        End With
        ' Drops any image clones kept from an earlier InitImageList.
        ReDim Me.imageOriginal(0) '臨時対応

        '繝ｪ繧ｵ繧､繧ｺ蟇ｾ雎｡隕ｪForm菫晉蕗
        formParent = formTarget


        'Form蜀・Ν蜿門ｾ・
        Call InitSizeAllChild(formParent)

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' ImageList譖ｴ譁ｰ蜀崎ｪｭ霎ｼ
    ''' ProgMaster.IMG16/ImageList16</summary>
    ''' <param name="il">ImageList蜿ら・</param>
    Friend Sub InitImageList(ByRef il As ImageList)
        On Error Resume Next

        ' A new entry replaces the old one, so only the most recently given ImageList is tracked.
        ImageListSize = New ClassObjectSizeSource
        ImageListSize.SourceImageListControl = il

        ' The base image size is kept here so every later scale starts from it, e.g. 16 at 150
        ' gives 24 whatever the previous scale was.
        ImageListSize.Width = il.ImageSize.Width
        ImageListSize.Height = il.ImageSize.Height

        ' An empty list gives a zero-length array (upper bound -1), and the loop below does not
        ' run.
        ReDim Me.imageOriginal(il.Images.Count - 1)
        For cnt As Integer = 0 To il.Images.Count - 1
            ' Clones are needed because Resize clears the list's Images before adding these back.
            Me.imageOriginal(cnt) = TryCast(il.Images(cnt).Clone, Image)
        Next

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Form蜀・Ν蜿門ｾ・
    ''' </summary>
    ''' <param name="objContainar">蟇ｾ雎｡隕ｪForm謖・ｮ・/蟇ｾ雎｡隕ｪControl謖・ｮ・/ContainControl謖・ｮ・</param>
    Private Sub InitSizeAllChild(ByVal objContainar As Control)
        On Error Resume Next
        Dim objCld As Control
        Dim nType As Integer '0:荳榊・蜿門ｾ・ 1:蟆丈ｿ晏ｭ・  2:ImageList

        For Each objCld In objContainar.Controls
            nType = 0

            ' Matching is on the exact full type name, so a class derived from a listed control
            ' falls to Case Else and is not recorded.
            Select Case objCld.GetType.FullName
                Case "System.Windows.Forms.CheckBox", _
                        "System.Windows.Forms.ComboBox", _
                        "System.Windows.Forms.Button", _
                        "System.Windows.Forms.Label", _
                        "System.Windows.Forms.ListBox", _
                        "System.Windows.Forms.RadioButton", _
                        "System.Windows.Forms.TextBox", _
                        "C1.Win.C1FlexGrid.C1FlexGrid", _
                        "System.Windows.Forms.DateTimePicker", _
                        "System.Windows.Forms.MonthCalendar", _
                        "System.Windows.Forms.ListView", _
                        "System.Windows.Forms.StatusStrip"
                    nType = 1
                ' ToolStrip leaves nType at 0 and is not recorded, though its child controls are
                ' still walked below.
                Case "System.Windows.Forms.ToolStrip"
                Case "System.Windows.Forms.TreeView"
                    nType = 1
                Case "System.Windows.Forms.TrackBar", _
                        "System.Windows.Forms.VScrollBar"
                    nType = 1
                Case "System.Windows.Forms.PictureBox"
                    nType = 1
                Case "System.Windows.Forms.ImageList"
                    nType = 2
                Case "System.Windows.Forms.GroupBox"
                    nType = 1
                Case "System.Windows.Forms.Panel", _
                      "System.Windows.Forms.FlowLayoutPanel"
                    ' Panels docked to a side or filling their parent are not recorded; only
                    ' undocked ones are.
                    If objCld.Dock = DockStyle.None Then nType = 1 Else nType = 0
                Case "System.Windows.Forms.SplitContainer" 'SplitPanel菫晄戟荳崎ｦ・ｮ斐・蜑企勁菫晄戟蛟､
                    nType = 0
                Case "System.Windows.Forms.SplitterPanel" 'SplitPanel菫晄戟荳崎ｦ・ｮ斐・蜑企勁菫晄戟蛟､
                    nType = 0
                Case "System.Windows.Forms.ProgressBar"
                    nType = 0
                Case "System.Windows.Forms.MdiClient"
                    nType = 0

                Case "System.Windows.Forms.MenuStrip", _
                     "System.Windows.Forms.TabControl", _
                     "System.Windows.Forms.TabPage", _
                     "System.Windows.Forms.WebBrowser", _
                     "C1.Win.C1Chart.C1Chart"
                    '蜀・Ν縺ｫ蟄榊、譚・ｊ蟇ｾ蠢・
                    nType = 0
                ' No type here sets nType, so unlisted controls are never recorded.
                Case Else
                    '譛ｪ蟇ｾ蠢懃ｫ倶ｻｶ縺ｧ縺ゅｌ縺ｰ驕句・逕ｨModule縺ｾ縺溘・ProgLand2016PCL.Module菴ｿ逕ｨ逕ｨ陲ｫ謚・

                    If objCld.GetType.FullName.Split("."c)(0) = "ProgLand2016" Then
                        '陲ｫ謚・
                    End If
            End Select

            ' Only nType 1 leads to a record; 0 and 2 store nothing.
            If nType = 1 Then
                '荳咲ｩ恩ｩｰ譬ｼ邏堤ｷ譫・
                Dim clsObjectSizeSource As New ClassObjectSizeSource

                clsObjectSizeSource.SourceControl = objCld


                '謗帝・ｽ咲ｩ崎ｪｭ霎ｼ陦・
                clsObjectSizeSource.Left = objCld.Left
                clsObjectSizeSource.Top = objCld.Top

                clsObjectSizeSource.Width = objCld.Width
                clsObjectSizeSource.Height = objCld.Height

                ' The original font size is kept so each rescale starts from it and rounding does
                ' not build up.
                clsObjectSizeSource.FontSize = objCld.Font.Size

                Me.listObjectSize.Add(clsObjectSizeSource)
            End If

            ' Recursion runs whatever nType was, so children of skipped containers such as
            ' SplitterPanel or TabPage are still captured.
            If objCld.Controls.Count > 0 Then
                Call InitSizeAllChild(objCld)
            End If
        Next objCld

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' 蜀肴署遉ｺ
    ''' </summary>
    ''' <param name="nPer">蜀肴署遉ｺ繧ｵ繧､繧ｺ蛟咲紫</param>
    Friend Sub Resize(ByVal nPer As Integer)
        On Error Resume Next

        ' Nothing is recorded until Init has run, so an early call does nothing.
        If Me.formParent Is Nothing Then Return
        If Me.beforePer = nPer Then Return '蜑榊屓蜆ｲ蛟､驥崎､・・荳崎ｦ・∩縺溘＞

        '蜀阪そ繝・ヨ蜑阪↓髱櫁｡ｨ遉ｺ
        Me.formParent.Visible = False

        '蜀阪そ繝・ヨnPer蛟的X
        If Me.imageListSize IsNot Nothing Then
            ' The images are cleared after ImageSize is set, so the cloned originals are
            ' added back afterwards and scaled to the new size. Example: 16 x 16 at 125 gives 20 x
            ' 20.
            Me.imageListSize.SourceImageListControl.ImageSize = New Size(Me.imageListSize.Width * nPer * 0.01, Me.ImageListSize.Height * nPer * 0.01)
            Me.imageListSize.SourceImageListControl.Images.Clear()
            For cnt As Integer = 0 To Me.imageOriginal.Length - 1
                Me.imageListSize.SourceImageListControl.Images.Add(Me.imageOriginal(cnt))
            Next
        End If

        ' Each control is rebuilt from its recorded originals; the formParent argument is not used
        ' inside ResizeControl.
        For cnt As Integer = 0 To Me.listObjectSize.Count - 1
            Me.ResizeControl(Me.formParent, Me.listObjectSize(cnt), nPer)
        Next

        '驛ｨ蜀ｨ螟画焚蜑榊屓蜆ｲ蛟､(100%)菫晏ｭ・

        Dim nLocL, nLocT As Integer

        nLocL = Me.formParent.Left
        nLocT = Me.formParent.Top

        ' Only the location is applied, because of BoundsSpecified.Location; the zero width and
        ' height are ignored. The form is shown far off screen and then moved back to the saved
        ' position.
        Me.formParent.SetBounds(10000, 10000, 0, 0, BoundsSpecified.Location)

        '陦ｨ遉ｺ蜿ｯ閭ｽ縺ｫ縺吶ｋ
        Me.formParent.Visible = True

        '繧ｵ繧､繧ｺ蛟肴峩譁ｰ・・XLP・・
        Me.formParent.SetBounds(nLocL, nLocT, 0, 0, BoundsSpecified.Location)
        '菴咲ｽｮ蟾ｦ蜿ｳ+蟷・ｻ也ｷ・ｨｭWidth驛ｨ蛻・・縺ｿ

        Me.beforePer = nPer

        If Err.Number <> 0 Then
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' 謖・ｮ句ｿ懷・逕ｨ
    ''' </summary>
    ''' <param name="objContainar">蟇ｾ雎｡隕ｪForm謖・ｮ・/蟇ｾ雎｡隕ｪControl謖・ｮ・/ContainControl謖・ｮ・</param>
    ''' <param name="clsObjectSizeSource">蜀・Ν蜿ら・菫晉蕗ClassObjectSizeSource蜿ら・</param>
    ''' <param name="nPer">蜀肴署遉ｺ・壼宍蛟咲紫: 蜑榊屓蜆ｲ蛟､100%謖・ｮ・暮㍼蛟育紫謖・ｮ・/暮㍼蛟咲紫險育ｮ怜ｿ・ｦ∵焚蛟､(邨先棡荳肴ｭ｣蠖灘､・狩蟒・"/=1)譎ら畑縺ｵ縺溷・蜑雁ｼ、謖・ｮ・/蟇ｾ雎｡duty蜈ｬ蜀ｷ蛟咲紫蜀肴署遉ｺ譎ら畑謖・ｮ・</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>蜀肴署遉ｺ譎ゅ↓prog_master.DrawImage蜻ｼ謇薙＠蜿門ｾ宥B陲ｫ謚・
    ''' リサイズ時に対象オブジェクトとChildObject(有れば)の(Left,Top,Width,Height,Font(name & size))を指定倍率でリサイズする</remarks>
    Private Function ResizeControl(ByVal objContainar As Control, ByVal clsObjectSizeSource As ClassObjectSizeSource, ByVal nPer As Integer) As Boolean
        On Error Resume Next

        Dim w As Control = clsObjectSizeSource.SourceControl

        ' The product is a Double that is rounded to an Integer on assignment, e.g. width 200 at
        ' 125 gives 250.
        w.Width = clsObjectSizeSource.Width * nPer * 0.01
        w.Height = clsObjectSizeSource.Height * nPer * 0.01


        ' Nothing here is FontStyle.Regular; the flags of the current font are added back because
        ' a new Font object replaces it.
        Dim nFontStyle As FontStyle = Nothing
        If w.Font.Strikeout = True Then
            nFontStyle = nFontStyle Or Drawing.FontStyle.Strikeout
        End If
        If w.Font.Bold = True Then
            nFontStyle = nFontStyle Or Drawing.FontStyle.Bold
        End If
        If w.Font.Italic = True Then
            nFontStyle = nFontStyle Or Drawing.FontStyle.Italic
        End If
        If w.Font.Underline = True Then
            nFontStyle = nFontStyle Or Drawing.FontStyle.Underline
        End If

        ' Keeps the current font family but takes its size from the recorded original, e.g. 9 at
        ' 150 gives 13.5.
        Dim ff As New Font(w.Font.Name, CSng(clsObjectSizeSource.FontSize * nPer * 0.01), nFontStyle)
        w.Font = ff

        ' Only controls whose direct parent is exactly a GroupBox or Panel get their position
        ' scaled; all others keep their Left and Top.
        Select Case w.Parent.GetType.FullName
            Case "System.Windows.Forms.GroupBox", _
                    "System.Windows.Forms.Panel"
                w.Left = clsObjectSizeSource.Left * nPer * 0.01
                w.Top = clsObjectSizeSource.Top * nPer * 0.01
        End Select

        If Err.Number <> 0 Then
            Err.Clear()
        End If


    End Function

    ''' <summary>
    ''' 蜀・Ν菫晉蕗險ｭ螳・
    ''' </summary>
    Private Class ClassObjectSizeSource

        ''' <summary>
        ''' An entry built from a control sets SourceControl, and the image list entry sets
        ''' SourceImageListControl.
        ''' </summary>
        Friend SourceControl As Control
        Friend SourceImageListControl As ImageList

        ''' <summary>蜷・☆繧、Form荳ｻ菴鍋ｭ蛾撼蝨ｨ逕ｨ蟾ｦ菫晉蕗譚・/Form/Panel/GroupBox蜀・Ν菴咲ｽｮ隱ｿ謨ｴ逕ｨ</summary>
        Friend Left As Integer
        ''' <summary>蜷・☆繧、Form荳ｻ菴鍋ｭ蛾撼蝨ｨ逕ｨ荳頑_菫晉蕗譚・/Form/Panel/GroupBox蜀・Ν菴咲ｽｮ隱ｿ謨ｴ逕ｨ</summary>
        Friend Top As Integer

        ''' <summary>
        ''' Values as captured during initialization; they stay unchanged so each Resize scales from
        ''' the same base.
        ''' </summary>
        Friend Width As Integer
        Friend Height As Integer
        Friend FontSize As Single

    End Class

End Class
