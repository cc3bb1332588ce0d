''' <summary>
''' Checks that a new document leaves the operation and drawing forms visible and the preview
''' hidden, with the three-button start panel showing its captions and the main title marking the
''' document as untitled.
''' </summary>
<Collection("App")>
Public Class StartTests
    Private ReadOnly App As AppFixture

    Public Sub New(app As AppFixture)
        Me.App = app
    End Sub

    <Fact>
    Public Sub DrawingInputScreenComesUpOnItsStartPanel()
        App.NewDocument()
        ' All eight values come from one App.Run call as strings; the first seven are compared
        ' exactly and the title only by containment.
        Dim state = App.Run(Function() New String() {
            frmMakeOperate.Visible.ToString(), frmMake.Visible.ToString(), frmPreview.Visible.ToString(),
            AppFixture.Ctl(Of Control)(frmMakeOperate, "panel3Button").Visible.ToString(),
            AppFixture.Ctl(Of Button)(frmMakeOperate, "cmd3ButtonA").Text,
            AppFixture.Ctl(Of Button)(frmMakeOperate, "cmd3ButtonB").Text,
            AppFixture.Ctl(Of Button)(frmMakeOperate, "cmd3ButtonC").Text,
            frmMain.Text})
        Assert.Equal({"True", "True", "False", "True", "新規作成", "図面ファイル読込", "終了"}, state.Take(7).ToArray())
        Assert.Contains("[無題]", state(7))
    End Sub
End Class
