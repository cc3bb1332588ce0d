' Sets up and holds the application's shared state: file paths, form instances, view and print
' scales, rounding and font settings, and print-layout flags that the rest of the program reads
' and writes directly. Main runs the startup sequence. It checks required files and pending
' updates, builds the forms, calls InitAll to reset the drawing data and load user settings, lays
' the child forms out, and then opens a file given on the command line or shows the start screen.
' InitAll can also be called again later to reset everything. FileSave writes the current drawing
' through a temporary copy of an empty template file.
Imports System.Math
Imports System.IO
Imports C1.Win.C1FlexGrid
Partial Friend Module mdlSankaku

    Friend gbStaffMode As Boolean
    Friend geProgMode As genumProgMode

    ''' <summary>
    ''' Holds 180/π, the number of degrees in one radian, so radians = degrees / wDegToRad (90 /
    ''' 57.2958 ≈ 1.5708).
    ''' </summary>
    Friend Const wDegToRad As Double = 57.29577951308232

    Friend gsAppPath As String = ""
    Friend gsSettingPath As String = ""
    Friend gsDxfFilePath As String = ""
    Friend gsXlsFilePath As String = ""
    Friend gsPdfFilePath As String = ""
    Friend gsSfcFilePath As String = ""
    Friend gsBackgroundPicPath As String = ""

    Friend frmMain As FormMain
    Friend frmSwitch As FormSwitch
    Friend frmMakeOperate As FormMakeOperate
    Friend frmPreviewOperate As FormPreviewOperate

    Friend clsUndo As ClassUndo

    Friend gwDispHeight As Integer
    Friend gwDispWidth As Integer

    Friend mwLineBeforeX2 As Single
    Friend mwLineBeforeY2 As Single


    Friend SimpleFigure() As gstructureSimpleFigure
    Friend HyouPos() As gstructureSoukatuHyouPos

    ''' <summary>
    ''' Bit flags meant to be combined with Or into the Byte gePrintStatus, for example Zumen Or
    ''' Hyou = 3. The value 32 is not assigned to any flag.
    ''' </summary>
    Friend Const gnPrintStatusZumen As Byte = 1
    Friend Const gnPrintStatusHyou As Byte = 2
    Friend Const gnPrintStatusScale As Byte = 4
    Friend Const gnPrintStatusHoui As Byte = 8
    Friend Const gnPrintStatusWaku As Byte = 16
    Friend Const gnPrintStatusTitle As Byte = 64
    Friend Const gnPrintStatusHen As Byte = 128
    Friend Const PD_ENABLESETUPHOOK As Integer = &H2000
    Friend Const PD_ENABLESETUPTEMPLATE As Integer = &H8000
    Friend Const PD_ENABLESETUPTEMPLATEHANDLE As Integer = &H20000
    Friend Const PD_DISABLEPRINTTOFILE As Integer = &H80000
    Friend Const PD_ENABLEPRINTTEMPLATE As Integer = &H4000
    Friend Const PD_ENABLEPRINTTEMPLATEHANDLE As Integer = &H10000
    Friend Const PD_ENABLEPRINTHOOK As Integer = &H1000
    Friend Const PD_HIDEPRINTTOFILE As Integer = &H100000
    Friend Const PD_NONETWORKBUTTON As Integer = &H200000
    Friend Const RESOURCETYPE_DISK As Integer = &H1
    Friend Const PD_ALLPAGES As Integer = &H0
    Friend Const PD_COLLATE As Integer = &H10
    Friend Const PD_NOPAGENUMS As Integer = &H8
    Friend Const PD_NOSELECTION As Integer = &H4
    Friend Const PD_NOWARNING As Integer = &H80
    Friend Const PD_PAGENUMS As Integer = &H2
    Friend Const PD_PRINTSETUP As Integer = &H40
    Friend Const PD_PRINTTOFILE As Integer = &H20
    Friend Const PD_RETURNDC As Integer = &H100
    Friend Const PD_RETURNDEFAULT As Integer = &H400
    Friend Const PD_RETURNIC As Integer = &H200
    Friend Const PD_SELECTION As Integer = &H1
    Friend Const PD_SHOWHELP As Integer = &H800
    ''' <summary>
    ''' PD_USEDEVMODECOPIES and PD_USEDEVMODECOPIESANDCOLLATE share the same value, &amp;H40000.
    ''' </summary>
    Friend Const PD_USEDEVMODECOPIES As Integer = &H40000
    Friend Const PD_USEDEVMODECOPIESANDCOLLATE As Integer = &H40000

    Friend gwLineWidthMM As Decimal
    Friend gwLineWidthThinPer As Decimal = 0.5D

    Friend gwLineWidthBoldPer As Decimal = 2
    Friend gnObjectSizePer As Integer = 100
    Friend gbInoutTriangleAutoZoom As Boolean = True

    Friend Const ErrorFile As String = "LpError.ini"
    Friend gsMessageboxTitle As String = "確認メッセージ"


    Friend Const viewScaleMax As Double = 0.00017636684303351
    Friend Const viewScaleMin As Double = 0.17636684303351
    Friend Const gsSizeCheckText As String = "国"
    Friend Const gsFileVersion As String = "Heron_V200"
    Friend Const gsFileExtension As String = ".he2"
    Friend Const gsAppName As String = "求積ランド３"

    Friend HyouSoukatu As New ClassHyou
    Friend Hyouki As Integer
    Friend HyouKoujyo As New ClassHyou

    Friend WakuXml As New ClassXmlFigure
    Friend HouiXml As New ClassXmlFigure
    Friend ScaleXml As New ClassXmlFigure


    Friend statusEtc As New List(Of ClassObjectStatus)
    Friend statusHyou As New List(Of ClassObjectStatus)
    Friend statusTitle As New List(Of ClassObjectStatus)
    Friend statusZumen As New List(Of ClassObjectStatus)
    Friend statusInput As New ClassObjectStatus

    Friend geSankakuBangouScreen As genumSankakuBangouDisplay = genumSankakuBangouDisplay.eNothing
    Friend geHenScreen As genumHenDisplay
    Friend geSankakuBangouPrinter As genumSankakuBangouDisplay = genumSankakuBangouDisplay.eNothing
    Friend geShowForm As genumTargetForm = genumTargetForm.eNone


    Friend gbFormResized As Boolean

    Friend titleCount As Integer

    Friend gnEditSankakuGunIndex As Integer = 2          '作成対象の三角形群　　　    :２から開始　（2,3,4）

    Friend gnRoundPosLine As Integer
    Friend gnRoundMethodLine As Integer
    Friend gnRoundPosArea As Integer
    Friend gnRoundMethodArea As Integer

    Friend gnRoundPos5cmIndex As Integer = 10

    Friend gwLineWidth As Single
    Friend gbEdited As Boolean
    Friend gbLayouted As Boolean

    Friend viewScale As Single
    Friend viewPointCenterX As Single
    Friend viewPointCenterY As Single
    Friend viewScaleBefore As Single
    Friend viewPointCenterXBefore As Single
    Friend viewPointCenterYBefore As Single
    Friend previewViewScale As Single
    Friend printPaperScale As Single

    Friend previewInputScale As Decimal
    Friend pointXMax As Double
    Friend pointXMin As Double
    Friend pointYMax As Double
    Friend pointYMin As Double
    Friend viewSankakuRatio As Single

    Friend geSelectObjectKind As genumSelectObjectKind
    Friend gnSelectObjectIndex As Integer
    Friend gePrintStatus As Byte


    Friend gsInitFontName As String = "ＭＳ 明朝"

#Region "Main Program"

    Friend Sub Main()
        ' With Resume Next, a failing step is skipped and startup goes on; the Err check at the
        ' end only clears the error.
        On Error Resume Next

        Dim sTitle As String = ""

        gsAppPath = AddYenMark(My.Application.Info.DirectoryPath)
        ' Staff mode depends only on whether a marker file exists in the application folder, not
        ' on its content.
        gbStaffMode = File.Exists(gsAppPath & "_LpStaff")

        CheckDll()

        ' With no update list present, every file left in Update\ is deleted. When the list
        ' exists, ExecuteUpdate runs instead.
        If File.Exists(gsAppPath & "Update\update.lst") = False Then
            Dim sUpdateFiles() As String = Directory.GetFiles(gsAppPath & "Update\", "*.*")
            For i As Integer = 0 To sUpdateFiles.Length - 1
                File.Delete(sUpdateFiles(i))
            Next
        Else
            Call ExecuteUpdate()
        End If

        gnRoundPosLine = 2
        gnRoundMethodLine = 0
        gnRoundPosArea = 2
        gnRoundMethodArea = 0
        gwLineWidthMM = 0.25D
        ' The 0.25 mm default is converted to drawing units by dividing by gwConvertPixelToMm.
        ' InitAll repeats this after reading the user's LineWidth setting.
        gwLineWidth = Convert.ToDouble(gwLineWidthMM) / gwConvertPixelToMm
        gbFormResized = True

        ' Startup stops here when no printer is installed, before any form is created.
        If Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            MsgBox("プリンターをセットアップしてから実行してください。", MsgBoxStyle.OkOnly, gsMessageboxTitle)
            System.Windows.Forms.Application.Exit()
            Exit Sub
        End If

        FormSplash.Visible = False
        gsSettingPath = gsAppPath & "HeronSetting.xml"
        gsInitFontName = GetXmlSettingStrInit(gsSettingPath, "Paper", "FontNameAll", "ＭＳ 明朝")

        FormSplash.TopMost = True
        FormSplash.Show()
        FormSplash.Refresh()

        clsUndo = New ClassUndo
        ' The undo flag stays True while the forms are constructed and is reset to False just
        ' before InitAll.
        clsUndo.DontMake = True
        frmMain = New FormMain

        frmSwitch = New FormSwitch
        frmMakeOperate = New FormMakeOperate
        frmMakeOperate.MdiParent = frmMain

        frmMake = New FormMake
        frmMake.MdiParent = frmMain
        frmPreview = New FormPreview
        frmPreviewOperate = New FormPreviewOperate


        clsUndo.DontMake = False
        Call InitAll()
        viewSankakuRatio = 0.8

        frmMain.Visible = True

        If File.Exists(gsAppPath & "_MakeHelpMode") = True Then
            geProgMode = genumProgMode.eMakeDoc
            frmMain.WindowState = FormWindowState.Normal
            frmMain.Height = 645
            frmMain.Width = 862
            ' Centres the fixed-size window in the working area. For example, a 1040-pixel-high
            ' area gives (1040 - 645) / 2 = 197.5, which is passed to ThatsNullInt.
            frmMain.Top = ThatsNullInt(
                (Screen.GetWorkingArea(frmMain).Height - frmMain.Height) / 2)
            frmMain.Left = ThatsNullInt(
                (Screen.GetWorkingArea(frmMain).Width - frmMain.Width) / 2)
        ElseIf File.Exists(gsAppPath & "_MakeDemoMode") = True Then
            geProgMode = genumProgMode.eMakeDemo
            frmMain.WindowState = FormWindowState.Normal
            frmMain.Height = 700
            frmMain.Width = 960
            frmMain.Top = ThatsNullInt(
                (Screen.GetWorkingArea(frmMain).Height - frmMain.Height) / 2)
            frmMain.Left = ThatsNullInt(
                (Screen.GetWorkingArea(frmMain).Width - frmMain.Width) / 2)
        Else
        End If
        Call frmMain.SetTitle()
        ' Usable MDI area = client size minus a 3D border on both sides minus 1. A client height
        ' of 800 with 2-pixel borders gives 800 - 4 - 1 = 795.
        gwDispHeight = frmMain.ClientSize.Height - SystemInformation.Border3DSize.Height * 2 - 1
        gwDispWidth = frmMain.ClientSize.Width - SystemInformation.Border3DSize.Width * 2 - 1
        gbFormResized = True
        frmSwitch.SetBounds(FormSplash.Left, FormSplash.Top, 200, 200)
        frmMake.SetBounds(FormSplash.Left, FormSplash.Top, 200, 200)
        frmMakeOperate.SetBounds(FormSplash.Left, FormSplash.Top, 200, 200)
        frmPreview.SetBounds(FormSplash.Left, FormSplash.Top, 200, 200)
        frmPreviewOperate.SetBounds(FormSplash.Left, FormSplash.Top, 200, 200)

        ' Every child form is shown once, and then the preview pair is hidden again, so only the
        ' make pair stays visible.
        frmSwitch.Visible = True
        frmMake.Visible = True
        frmMakeOperate.Visible = True
        frmPreview.Visible = True
        frmPreviewOperate.Visible = True
        frmPreview.Visible = False
        frmPreviewOperate.Visible = False

        frmSwitch.SetBounds(0, 0, (gwDispWidth / 3 * 2), PD_PRINTTOFILE)
        ' The switch and make forms take the left two thirds of the width, and the operate form
        ' fills the rest at full height. A width of 1200 gives 800 and 400. The preview pair uses
        ' the same rectangles as the make pair.
        frmMake.SetBounds(0, frmSwitch.Height, (gwDispWidth / 3 * 2), gwDispHeight - frmSwitch.Height)
        frmMakeOperate.SetBounds(frmMake.Width, 0, gwDispWidth - frmMake.Width, gwDispHeight)

        frmPreview.SetBounds(0, frmSwitch.Height, (gwDispWidth / 3 * 2), gwDispHeight - frmSwitch.Height)
        frmPreviewOperate.SetBounds(frmPreview.Width, 0, gwDispWidth - frmPreview.Width, gwDispHeight)

        frmMakeOperate.gclsResizeObject.Resize(gnObjectSizePer)

        gbFormResized = False

        FormSplash.TopMost = False
        FormSplash.Close()
        FormSplash.Dispose()
        If ThatsNull(Command).Length > 0 Then
            Dim FirstFilePath As String = Command()
            ' Removes one leading and one trailing double quote, so a quoted path containing
            ' spaces still matches File.Exists.
            If FirstFilePath.StartsWith(Chr(34)) Then
                FirstFilePath = FirstFilePath.Substring(1)
            End If
            If FirstFilePath.EndsWith(Chr(34)) Then
                FirstFilePath = FirstFilePath.Substring(0, FirstFilePath.Length - 1)
            End If
            If File.Exists(FirstFilePath) Then
                ' Only a successful load switches to normal mode, takes an undo snapshot and
                ' clears gbEdited. A failed load or a missing file falls back to the start screen.
                If FileLoad(FirstFilePath, False, True, False) = True Then
                    frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eNormal)
                    clsUndo.MakeUndoData()
                    gbEdited = False
                Else
                    frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eStart)
                End If
            Else
                frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eStart)
            End If
        Else
            frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eStart)
        End If

        Call CheckMaxPoint(0)
        Call frmMake.RefreshForm()
        frmMakeOperate.Focus()

        If Err().Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Ends the process with End when either required file is missing. The DLL is looked for first
    ''' in the path from GetWinSysPath and then in SysWOW64 under the Windows path. The ini file is
    ''' looked for only in the application folder.
    ''' </summary>
    Private Sub CheckDll()
        On Error Resume Next
        Dim sWinSysPath As String
        Dim sDllName As String
        sWinSysPath = GetWinSysPath()
        sDllName = "LpPreCh" & "eckKl3." & "d" & "ll"
        If File.Exists(sWinSysPath & sDllName) = False Then
            sWinSysPath = GetWindowsPath()
            sWinSysPath = sWinSysPath & "SysWOW64\"
            If File.Exists(sWinSysPath & sDllName) = False Then
                FormSplash.Visible = False
                Dim sMsg As String = "必要なファイルが存在しません。" & vbCrLf & vbCrLf
                sMsg = sMsg & "求積ランド３を再インストールしてください"
                MsgBox(sMsg, MsgBoxStyle.OkOnly, "エラーメッセージ")
                System.Windows.Forms.Application.Exit()
                End
            End If
        End If
        sDllName = "In" & "stList" & "." & "i" & "ni"
        If File.Exists(gsAppPath & sDllName) = False Then
            FormSplash.Visible = False
            Dim sMsg As String = "必要なファイルが存在しません。" & vbCrLf & vbCrLf
            sMsg = sMsg & "求積ランド３を再インストールしてください"
            MsgBox(sMsg, MsgBoxStyle.OkOnly, "エラーメッセージ")
            System.Windows.Forms.Application.Exit()
            End
        End If
        If Err().Number <> 0 Then
            Err.Clear()
        End If
    End Sub

#End Region

#Region "Initialize"

    ''' <summary>
    ''' Resets all drawing data and then reloads the user settings. It is called from Main once the
    ''' forms exist, because it configures frmPreview's printer setup and frmMakeOperate's controls.
    ''' </summary>
    Friend Sub InitAll()
        On Error Resume Next

        gsInitFontName = GetXmlSettingStrInit(gsSettingPath, "Paper", "FontNameAll", "ＭＳ 明朝")

        gnEditSankakuGunIndex = 2
        ' The arrays are rebuilt with ReDim, which discards their previous contents. Sankaku keeps
        ' a single fresh element at index 0.
        ReDim sankakuCount(2)
        ReDim henCount(3)
        titleCount = 0
        ReDim sankakuFile(2)
        ReDim Sankaku(0)
        Sankaku(0) = New ClassSankaku
        Sankaku(0).InitData()
        ReDim Hen(3)

        ReDim HyouPos(1)
        Call RedimHyouClass(0, True)
        RedimObjectStatusClass(statusEtc, 4, True)
        RedimObjectStatusClass(statusHyou, 1, True)
        RedimObjectStatusClass(statusTitle, 1, True)
        RedimObjectStatusClass(statusZumen, 1, True)
        statusInput.Clear()
        HyouSoukatu.Clear()
        HyouSoukatu.IsSoukatu = True
        HyouKoujyo.Clear()
        HyouKoujyo.IsSoukatu = True

        sankakuCount(1) = 0
        henCount(1) = 0
        titleCount = 0

        sankakuGunCount = 1

        inputValue.Clear()

        ' Each setting read passes the current value as its fallback argument, so the values Main
        ' assigned (for example, rounding position 2 and method 0) are what a missing key leaves
        ' in place.
        gnRoundPosLine = GetXmlSettingIntInit(gsSettingPath, "Zumen", "RoundPosLine", gnRoundPosLine)
        gnRoundMethodLine = GetXmlSettingIntInit(gsSettingPath, "Zumen", "RoundMethodLine", gnRoundMethodLine)
        gnRoundPosArea = GetXmlSettingIntInit(gsSettingPath, "Zumen", "RoundPosArea", gnRoundPosArea)
        gnRoundMethodArea = GetXmlSettingIntInit(gsSettingPath, "Zumen", "RoundMethodArea", gnRoundMethodArea)

        gwLineWidthMM = GetXmlSettingNumInit(gsSettingPath, "Zumen", "LineWidth", gwLineWidthMM)
        gwLineWidth = Convert.ToDouble(gwLineWidthMM) / gwConvertPixelToMm
        gnObjectSizePer = GetXmlSettingIntInit(gsSettingPath, "Zumen", "ObjectSizePer", gnObjectSizePer)

        previewInputScale = 200
        ' An input scale of 200 gives a view scale of 1 / 200 = 0.005.
        previewViewScale = 1 / previewInputScale

        Dim sInitDir As String = GetXmlSettingStr(gsSettingPath, "File", "InitDir")
        ' The save folder is chosen in this order: the InitDir setting if that folder exists,
        ' otherwise the application's Data\ folder, otherwise the application folder itself.
        If Directory.Exists(sInitDir) Then
            sankakuFile(1).NowFilePath = AddYenMark(sInitDir)
        Else
            If Directory.Exists(gsAppPath & "Data\") = False Then
                sankakuFile(1).NowFilePath = gsAppPath
            Else
                sankakuFile(1).NowFilePath = gsAppPath & "Data\"
            End If
        End If
        sankakuFile(1).AutoFilePath = sankakuFile(1).NowFilePath
        sankakuFile(1).AutoFileName = ""
        Dim nCount As Integer
        ' Counts upward until a name is not taken on disk. Str adds a leading space for positive
        ' numbers, so the first candidate is "無題 1.he2". This loop runs only while NowFileName is
        ' empty.
        Do While sankakuFile(1).NowFileName = ""
            nCount += 1
            If File.Exists(sankakuFile(1).NowFilePath & "無題" & Str(nCount) & gsFileExtension) = False Then
                sankakuFile(1).NowFileName = "無題" & Str(nCount) & gsFileExtension
            End If
        Loop

        gsDxfFilePath = ""
        gsXlsFilePath = ""
        gsPdfFilePath = ""
        gsSfcFilePath = ""
        currentHen = 1
        ' sankakuGunCount is set back to 0 just before loading H_H_File.heh, even though it was
        ' set to 1 above.
        sankakuGunCount = 0
        Call FileLoad("H_H_File.heh", False, True, False)
        Call UpdateFontNameAll(gsInitFontName)
        statusInput.FontName = GetXmlSettingStrInit(gsSettingPath, "Zumen", "FontName", "ＭＳ 明朝")
        statusInput.FontSize = GetXmlSettingNumInit(gsSettingPath, "Zumen", "FontSize", ThatsNullNum(statusInput.FontSize))
        ' Any nonzero stored value becomes 1 and zero stays 0. The current Boolean is turned into
        ' 1 or 0 to serve as the fallback.
        statusInput.FontBold = If(GetXmlSettingIntInit(gsSettingPath, "Zumen", "FontBold", If(statusInput.FontBold, 1, 0)) = 0, 0, 1)
        statusInput.FontItalic = If(GetXmlSettingIntInit(gsSettingPath, "Zumen", "FontItalic", If(statusInput.FontItalic, 1, 0)) = 0, 0, 1)
        statusInput.FontStrikethrough = If(GetXmlSettingIntInit(gsSettingPath, "Zumen", "FontStrikethrough", If(statusInput.FontStrikethrough, 1, 0)) = 0, 0, 1)
        statusInput.FontUnderline = If(GetXmlSettingIntInit(gsSettingPath, "Zumen", "FontUnderline", If(statusInput.FontUnderline, 1, 0)) = 0, 0, 1)
        geSankakuBangouScreen = GetXmlSettingIntInit(gsSettingPath, "Zumen", "ZumenName", geSankakuBangouPrinter)
        geHenScreen = GetXmlSettingIntInit(gsSettingPath, "Zumen", "ZumenHen", geHenPrinter)
        gsSankakuNameKakkoScreen = GetXmlSettingStrInit(gsSettingPath, "Zumen", "ZumenKakko", gsSankakuNameKakko)

        ' A3 is the fallback paper kind. The loop keeps the printer's current size when nothing
        ' matches by kind or by name.
        Dim nPaperKind As Integer = GetXmlSettingIntInit(gsSettingPath, "Paper", "PageKind", Printing.PaperKind.A3)
        Dim sizeValue As SizeF
        For Each pss As Printing.PaperSize In frmPreview.prnSetup.PrinterSettings.PaperSizes
            'Mono は用紙をすべて Custom と返すので、名前でも探す
            If pss.Kind = nPaperKind OrElse pss.PaperName = CType(nPaperKind, Printing.PaperKind).ToString Then
                frmPreview.prnSetup.PageSettings.PaperSize = pss
                Exit For
            End If
        Next
        ' A missing Landscape key defaults to 1, which means landscape.
        If GetXmlSettingNumInit(gsSettingPath, "Paper", "Landscape", 1) <> 0 Then
            frmPreview.prnSetup.PageSettings.Landscape = True
        Else
            frmPreview.prnSetup.PageSettings.Landscape = False
        End If

        frmPreview.GetPaperSizeMM(sizeValue)
        frmPreview.SetLocationInitialObjactZumen(sizeValue)
        frmPreview.SetLocationInitialObjactHyou(sizeValue)
        frmPreview.SetLocationInitialObjactTitle(sizeValue)
        frmPreview.SetLocationInitialObjactScale(sizeValue)
        frmPreview.SetLocationInitialObjactHoui(sizeValue)
        frmPreview.SetLocationInitialObjactWaku(sizeValue)
        frmPreview.ResetLocationWakuInit()

        ' The image is detached from the control before it is disposed, so the control never holds
        ' a disposed image.
        Dim oldBackPic As System.Drawing.Image = frmPreview.imgBackPic.Image
        frmPreview.imgBackPic.Image = Nothing
        If oldBackPic IsNot Nothing Then oldBackPic.Dispose()

        gbInoutTriangleAutoZoom = True
        If frmMakeOperate IsNot Nothing Then
            frmMakeOperate.chkAutoZoom.Checked = gbInoutTriangleAutoZoom
        End If

        Call clsUndo.Clear()
        If Err().Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Friend Sub UpdateFontNameAll(sFontName As String)
        On Error Resume Next
        ' Only statusEtc entries 1 to 3 are changed. The hyou, title and zumen lists are updated
        ' in full, and then triangle name positions are recalculated for the new font.
        statusEtc(1).FontName = sFontName
        statusEtc(2).FontName = sFontName
        statusEtc(3).FontName = sFontName
        For n As Integer = 0 To statusHyou.Count - 1
            statusHyou(n).FontName = sFontName
        Next
        For n As Integer = 0 To statusTitle.Count - 1
            statusTitle(n).FontName = sFontName
        Next
        For n As Integer = 0 To statusZumen.Count - 1
            statusZumen(n).FontName = sFontName
        Next

        Call TriangleNameItiAll()
        If Err().Number <> 0 Then
            ' Errors are reported through ErrorShori with a fixed tag rather than shown directly.
            Call ErrorShori("frmMake-SetFont")
        End If
    End Sub
    Friend Sub FileSave()
        On Error Resume Next
        Dim i As Integer
        Dim t0 As Integer
        Dim t1 As Integer
        Dim t2 As Integer
        Dim sVersion As String = ""
        Dim sFileNew As String = ""
        Dim sTempFile As String = ""

        ' An older .HEL name is given the .he2 extension before the dialog opens, so "plan.hel" is
        ' offered as "plan.he2".
        If sankakuFile(1).NowFileName.ToUpper.EndsWith(".HEL") Then
            sankakuFile(1).NowFileName = Path.GetFileNameWithoutExtension(sankakuFile(1).NowFileName) & gsFileExtension
        End If
        ' From here on, any error jumps to ErrorHandler. The earlier Resume Next covered only the
        ' rename above.
        On Error GoTo ErrorHandler
        Using sfd As New SaveFileDialog
            With sfd

                .OverwritePrompt = True
                .ValidateNames = True
                .Filter = "求積ランドファイル(*.he2)|*.he2"
                .FilterIndex = 0
                .InitialDirectory = sankakuFile(1).NowFilePath
                If sankakuFile(1).NowFileName = "" Then
                    .FileName = ""

                Else
                    .FileName = sankakuFile(1).NowFileName
                End If
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim sNew As String = AddYenMark(Path.GetDirectoryName(ThatsNull(.FileName)))
                    Dim sName As String = Path.GetFileName(ThatsNull(.FileName))
                    ' The extension check ignores case, so "a.HE2" is kept as it is, while "a"
                    ' becomes "a.he2".
                    If sName.ToLower.EndsWith(gsFileExtension) = False Then
                        sName = sName & gsFileExtension
                    End If
                    ' Every group that shared group 1's file is moved to the new path. Counting
                    ' down means group 1 is updated last, so the other groups are still compared
                    ' against its old name and path.
                    For i = sankakuGunCount To 1 Step -1
                        If sankakuFile(i).NowFileName = sankakuFile(1).NowFileName And sankakuFile(i).NowFilePath = sankakuFile(1).NowFilePath Then
                            sankakuFile(i).NowFileName = sName
                            sankakuFile(i).NowFilePath = sNew
                        End If
                    Next
                    sFileNew = sankakuFile(1).NowFilePath & sankakuFile(1).NowFileName
                    If statusHyou(1).Retusu = 0 Then
                        Call HyouSet(HyouKazu)
                    End If
                    Call PutXmlSetting(gsSettingPath, "File", "InitDir", sNew)
                End If
                .Dispose()
            End With
        End Using
        ' A cancelled dialog leaves sFileNew empty, so nothing is written.
        If sFileNew.Length = 0 Then Exit Sub

        t2 = sankakuCount(2)
        t1 = henCount(2)
        t0 = titleCount
        sVersion = gsFileVersion
        If HyouKazu = 0 Then
            ' When HyouKazu is 0, the table checked is the one after the last group,
            ' Hyou(sankakuGunCount + 1).
            If Hyou(sankakuGunCount + 1).Item(0).Num = "" Then
                Call HyouSet(0)
            End If
        Else
            If Hyou(HyouKazu).Item(0).Num = "" Then
                Call HyouSet(HyouKazu)
            End If
        End If
        Hyouki = GetSettingHyoukiToOld()
        ' The file is written into a temporary "~" copy in the application folder, which starts as
        ' a copy of the empty template. The target is replaced only after the write, by deleting
        ' it and copying the temporary file over.
        sTempFile = gsAppPath & "~" & Path.GetFileName(sFileNew)
        If File.Exists(sTempFile) = True Then
            File.Delete(sTempFile)
            Call System.Threading.Thread.Sleep(100)
        End If
        File.Copy(gsAppPath & "LpEmptyFile.db", sTempFile)
        ' The counts are passed in the order hen, sankaku, title (t1, t2, t0), not in the order
        ' they were read.
        Call FileSaveVer200(sTempFile, t1, t2, t0, sVersion)
        If File.Exists(sFileNew) = True Then
            File.Delete(sFileNew)
        End If
        File.Copy(sTempFile, sFileNew)
        Call frmMain.SetTitle()
        gbEdited = False
' Normal completion also reaches this label. With no error set, no message is shown and only the
' temporary file cleanup below runs.
ErrorHandler:
        If Err().Number <> 0 Then
            MsgBox("書類の保存時にエラーが発生しました" & vbCrLf & _
                   "　　エラー番号 = " & Err().Number & vbCrLf & _
                   "　　エラー内容 = " & Err().Description, MsgBoxStyle.Critical, gsMessageboxTitle)
            Call ErrorShori("mdlSankaku-FileSave")
        End If

        ' The temporary file is removed both after a successful save and after an error.
        If File.Exists(sTempFile) = True Then
            File.Delete(sTempFile)
        End If
    End Sub

#End Region

End Module
