Imports System.Threading
Imports C1.Win.C1FlexGrid

''' <summary>
''' Sets the program up as Main does after CheckDll (which stays in force and is not called):
''' gsAppPath at the build output, ClassUndo, the real forms and InitAll, all on one UI thread
''' that then runs the message loop. Tests run their steps on that thread through Run.
''' Message boxes are answered by Answer and their texts are kept in Messages.
''' </summary>
Public Class AppFixture
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private mAnswer As DialogResult = DialogResult.OK
    Private ReadOnly mReady As New ManualResetEventSlim(False)
    Private mError As Exception
    Private mTimer As Windows.Forms.Timer

    Public Sub New()
        Dim t As New Thread(AddressOf UiMain)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        mReady.Wait()
        If mError IsNot Nothing Then Throw New Exception("set-up failed", mError)
    End Sub

    Private Sub UiMain()
        Try
            gsAppPath = AddYenMark(Path.GetDirectoryName(New Uri(GetType(FormMain).Assembly.CodeBase).LocalPath))
            gnRoundPosLine = 2
            gnRoundMethodLine = 0
            gnRoundPosArea = 2
            gnRoundMethodArea = 0
            gwLineWidthMM = 0.25D
            gwLineWidth = Convert.ToDouble(gwLineWidthMM) / gwConvertPixelToMm
            gbFormResized = True
            gsSettingPath = gsAppPath & "HeronSetting.xml"
            gsInitFontName = GetXmlSettingStrInit(gsSettingPath, "Paper", "FontNameAll", "ＭＳ 明朝")

            clsUndo = New ClassUndo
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
            InitAll()
            viewSankakuRatio = 0.8

            frmMain.SetBounds(0, 0, 1200, 850)
            frmMain.Visible = True
            frmMain.SetTitle()
            gwDispHeight = frmMain.ClientSize.Height - SystemInformation.Border3DSize.Height * 2 - 1
            gwDispWidth = frmMain.ClientSize.Width - SystemInformation.Border3DSize.Width * 2 - 1
            frmSwitch.Visible = True
            frmMake.Visible = True
            frmMakeOperate.Visible = True
            frmPreview.Visible = True
            frmPreviewOperate.Visible = True
            frmPreview.Visible = False
            frmPreviewOperate.Visible = False
            frmSwitch.SetBounds(0, 0, (gwDispWidth / 3 * 2), PD_PRINTTOFILE)
            frmMake.SetBounds(0, frmSwitch.Height, (gwDispWidth / 3 * 2), gwDispHeight - frmSwitch.Height)
            frmMakeOperate.SetBounds(frmMake.Width, 0, gwDispWidth - frmMake.Width, gwDispHeight)
            frmPreview.SetBounds(0, frmSwitch.Height, (gwDispWidth / 3 * 2), gwDispHeight - frmSwitch.Height)
            frmPreviewOperate.SetBounds(frmPreview.Width, 0, gwDispWidth - frmPreview.Width, gwDispHeight)
            frmMakeOperate.gclsResizeObject.Resize(gnObjectSizePer)
            gbFormResized = False
            frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eStart)
            CheckMaxPoint(0)
            frmMake.RefreshForm()

            mTimer = New Windows.Forms.Timer With {.Interval = 50}
            AddHandler mTimer.Tick, AddressOf AnswerMessageBoxes
            mTimer.Start()
        Catch ex As Exception
            mError = ex
        End Try
        mReady.Set()
        Application.Run()
    End Sub

    ''' <summary>Closes any message box with the answer set by Answer, keeping its text.</summary>
    Private Sub AnswerMessageBoxes(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                SyncLock Messages
                    Messages.Add(If(fld Is Nothing, f.Text, CStr(fld.GetValue(f))))
                End SyncLock
                f.DialogResult = mAnswer
            End If
        Next
    End Sub

    ''' <summary>The answer given to the next message boxes; clears the kept texts.</summary>
    Public Sub Answer(result As DialogResult)
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        mAnswer = result
    End Sub

    ''' <summary>A control of a form by its name (most are Private in the designers).</summary>
    Public Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Raises a protected On… method of a control, as a key, a mouse button or the wheel does.</summary>
    Public Shared Sub Raise(ctl As Control, method As String, e As EventArgs)
        ctl.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(ctl, {e})
    End Sub

    ''' <summary>Edits a cell with the keys a user presses: Home and the arrows to it, F2, the text, Enter.</summary>
    Public Shared Sub EditCell(grid As C1FlexGrid, row As Integer, col As Integer, text As String)
        grid.Row = row
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Home))
        For i = 1 To grid.Cols.Count
            If grid.Col >= col Then Exit For
            Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.Right))
        Next
        Raise(grid, "OnKeyDown", New KeyEventArgs(Keys.F2))
        grid.Editor.Text = text
        Raise(grid.Editor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ''' <summary>Polls done every 100 ms until it holds; throws after tries polls.</summary>
    Public Shared Sub Wait(done As Func(Of Boolean), Optional tries As Integer = 200)
        For i = 1 To tries
            If done() Then Return
            Thread.Sleep(100)
        Next
        Throw New TimeoutException()
    End Sub

    ''' <summary>The open form whose type name (or, for Mono's common dialogs, caption) is given, waited for.</summary>
    Public Function Dialog(name As String) As Form
        Dim f As Form = Nothing
        Wait(Function()
                 f = Run(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) (x.GetType().Name = name OrElse x.Text = name) AndAlso x.Visible))
                 Return f IsNot Nothing
             End Function)
        Return f
    End Function

    ''' <summary>
    ''' Runs click on the UI thread; a timer there answers each modal form it opens, once, by the
    ''' name of the form's type, from the modal form's own message loop.
    ''' </summary>
    Public Sub WithDialogs(click As Action, ParamArray answers() As (Type As String, Answer As Action(Of Form)))
        Run(Sub()
                    Dim done As New HashSet(Of Form)
                    Using tm As New Windows.Forms.Timer With {.Interval = 100}
                        AddHandler tm.Tick, Sub()
                                                For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                                    Dim a = answers.FirstOrDefault(Function(x) x.Type = f.GetType().Name)
                                                    If a.Answer IsNot Nothing AndAlso f.Visible AndAlso done.Add(f) Then f.BeginInvoke(Sub() a.Answer(f))
                                                Next
                                            End Sub
                        tm.Start()
                        click()
                    End Using
                End Sub)
    End Sub

    ''' <summary>Answers Mono's open/save file dialog form with a path, or cancels it when the path is Nothing.</summary>
    Public Shared Sub AnswerFileDialog(f As Form, sPath As String)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim dlg = f.GetType().GetField("owner", flags).GetValue(f)
        Dim field = Function(n As String) GetType(FileDialog).GetField(n, flags).GetValue(dlg)
        If sPath IsNot Nothing Then CType(field("fileNameComboBox"), ComboBox).Text = sPath
        CType(field(If(sPath Is Nothing, "cancelButton", "openSaveButton")), Button).PerformClick()
    End Sub

    Public Sub Run(action As Action)
        frmMain.Invoke(action)
    End Sub

    Public Function Run(Of T)(f As Func(Of T)) As T
        Return CType(frmMain.Invoke(f), T)
    End Function

    ''' <summary>Starts a fresh untitled document on the drawing-input screen.</summary>
    Public Sub NewDocument()
        Run(Sub()
                If geShowForm = genumTargetForm.ePreview Then frmPreview.ShowMakeForm()
                gbEdited = False
                InitAll()
                frmMakeOperate.ShowForm(FormMakeOperate.genumShowMode.eStart)
                frmMain.SetTitle()
            End Sub)
        Answer(DialogResult.OK)
    End Sub

    ''' <summary>A new document whose first triangle is entered on the start panel (base, red side, blue side; red side up).</summary>
    Public Sub FirstTriangle(teihen As String, aka As String, ao As String)
        NewDocument()
        Run(Sub()
                Ctl(Of Button)(frmMakeOperate, "cmd3ButtonA").PerformClick()
                Ctl(Of TextBox)(frmMakeOperate, "txtInputStartValueTeihen").Text = teihen
                Ctl(Of TextBox)(frmMakeOperate, "txtInputStartValueAka").Text = aka
                Ctl(Of TextBox)(frmMakeOperate, "txtInputStartValueAo").Text = ao
                Ctl(Of Button)(frmMakeOperate, "cmdInputStartValueOK").PerformClick()
                Ctl(Of Button)(frmMakeOperate, "cmdInputStartValueRed").PerformClick()
            End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Run(Sub()
                    mTimer.Stop()
                    clsUndo.Dispose()
                End Sub)
        Catch
        End Try
    End Sub
End Class

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class
