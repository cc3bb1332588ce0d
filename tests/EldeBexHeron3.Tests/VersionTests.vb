Imports System.Net
Imports System.Text

''' <summary>
''' その他設定 → バージョン情報 against the update-server stand-in (stubs/UpdateServer) on loopback,
''' serving a folder; HeronSetting.xml Update/Url points at it and is restored afterwards.
''' </summary>
<Collection("App")>
Public Class VersionTests
    Implements IDisposable

    Private ReadOnly App As AppFixture
    ''' <summary>
    ''' The Guid in "N" format gives 32 hex digits without hyphens, so each test instance serves its
    ''' own empty folder.
    ''' </summary>
    Private ReadOnly mFolder As String = Path.Combine(Path.GetTempPath(), "heron3-update-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The settings file is captured at construction, before the constructor rewrites its update
    ''' URL, so Dispose can restore the exact original bytes.
    ''' </summary>
    Private ReadOnly mSetting As Byte() = File.ReadAllBytes(gsSettingPath)
    ''' <summary>
    ''' The server's output handler and the test thread both touch this list, so every access is
    ''' under SyncLock on it.
    ''' </summary>
    Private ReadOnly mLog As New List(Of String)
    Private ReadOnly mServer As Process

    ' Rows: comment, the updater (no dir/file/version), a newer and an older program, a licensed one, another product.
    Private Shared ReadOnly List As String = String.Join(vbCrLf, {
        "; 更新情報",
        "kl2017" & vbTab & vbTab & vbTab & vbTab & "LpUpKl3.exe" & vbTab & "7" & vbTab & "更新プログラム" & vbTab,
        "kl2017" & vbTab & "$(AppPath)" & vbTab & "EldeBexHeron3.exe" & vbTab & "03.01.00" & vbTab & "EldeBexHeron3.ex_" & vbTab & "7" & vbTab & "Ver3.1 への更新" & vbTab,
        "kl2017" & vbTab & "$(AppPath)" & vbTab & "EldeBexHeron3.exe" & vbTab & "02.09.00" & vbTab & "Old.ex_" & vbTab & "7" & vbTab & "古い更新" & vbTab,
        "kl2017" & vbTab & "$(AppPath)" & vbTab & "EldeBexHeron3.exe" & vbTab & "03.02.00" & vbTab & "Licensed.ex_" & vbTab & "7" & vbTab & "ライセンス条件付き" & vbTab & "UPDATECHECK=KeyList.dat",
        "lpother" & vbTab & vbTab & vbTab & vbTab & "Other.exe" & vbTab & "5" & vbTab & "別の製品" & vbTab})

    Public Sub New(app As AppFixture)
        Me.App = app
        Directory.CreateDirectory(mFolder)
        ' The list is written as Shift_JIS (code page 932); only the updater and the newer program
        ' payloads are created, so the older and licensed rows have no files behind them.
        File.WriteAllBytes(Path.Combine(mFolder, "update.lst"), Encoding.GetEncoding(932).GetBytes(List))
        File.WriteAllText(Path.Combine(mFolder, "LpUpKl3.exe"), "UPDATER")
        File.WriteAllText(Path.Combine(mFolder, "EldeBexHeron3.ex_"), "PROGRAM")
        ' Binding to port 0 lets the OS pick a free port; the listener is stopped again at once so
        ' the server process can bind that same port.
        Dim tcp As New Sockets.TcpListener(IPAddress.Loopback, 0)
        tcp.Start()
        Dim port = CType(tcp.LocalEndpoint, IPEndPoint).Port
        tcp.Stop()
        Dim exe = Path.Combine(Path.GetDirectoryName(GetType(VersionTests).Assembly.Location), "UpdateServer.exe")
        ' Paths are quoted so spaces survive; the server takes the port and the folder to serve,
        ' and its stdout is redirected so its request log can be read.
        mServer = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & port & " """ & mFolder & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Output events arrive on another thread, one line per event.
        AddHandler mServer.OutputDataReceived, Sub(s, e)
                                                   SyncLock mLog
                                                       mLog.Add(e.Data)
                                                   End SyncLock
                                               End Sub
        ' No OutputDataReceived events are raised until asynchronous reading is started here.
        mServer.BeginOutputReadLine()
        ' Waiting for the listening line makes sure no request reaches the port before the server
        ' has bound it.
        AppFixture.Wait(Function() Log().Contains("listening on http://127.0.0.1:" & port & "/"))
        ' The URL has no trailing slash and lives in the real settings file, which Dispose
        ' overwrites with the saved copy.
        PutXmlSetting(gsSettingPath, "Update", "Url", "http://127.0.0.1:" & port)
    End Sub

    Private Function Log() As String
        SyncLock mLog
            Return String.Join(vbLf, mLog)
        End SyncLock
    End Function

    ''' <summary>Opens その他設定 as its handler does, then バージョン情報 from its button; both are modal.</summary>
    Private Function OpenVersion() As Form
        ' ShowDialog blocks the UI thread, so it is posted with BeginInvoke and the test thread
        ' goes on to look the form up by type name.
        frmMain.BeginInvoke(New Action(Sub()
                                           Using f As New FormDialogSetting()
                                               f.ShowDialog(frmMakeOperate)
                                           End Using
                                       End Sub))
        Dim setting = App.Dialog("FormDialogSetting")
        ' The version dialog opens modally from inside the settings dialog, so it is also posted
        ' rather than clicked directly.
        frmMain.BeginInvoke(New Action(Sub() AppFixture.Ctl(Of Button)(setting, "cmdVersion").PerformClick()))
        Return App.Dialog("FormDialogVersion")
    End Function

    Private Function UpdateFiles() As String()
        ' Names are sorted so the assertions can compare exact arrays; a missing Update folder
        ' counts as empty.
        Return If(Directory.Exists(gsAppPath & "Update\"), Directory.GetFiles(gsAppPath & "Update\").Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray(), New String() {})
    End Function

    <Fact>
    Public Sub CheckListsUnconditionalUpdatesAndDownloadsThem()
        Dim dlg = OpenVersion()
        Dim shown = App.Run(Function()
                                ' The first click on cmdOK runs the check; the same button then
                                ' carries the download caption that is read back.
                                AppFixture.Ctl(Of Button)(dlg, "cmdOK").PerformClick()
                                Return {AppFixture.Ctl(Of Label)(dlg, "lblMsg").Text, AppFixture.Ctl(Of TextBox)(dlg, "txt").Text, AppFixture.Ctl(Of Button)(dlg, "cmdOK").Text}
                            End Function)
        ' The updater is not counted; the older, licensed (no key list served) and other-product rows are left out.
        Assert.Equal({"アップデート情報が1件みつかりました。" & vbCrLf & "ダウンロードを開始しますか？",
                      " ・ 更新プログラム" & vbCrLf & " ・ Ver3.1 への更新", "更新ファイルをダウンロードする"}, shown)
        ' The server's 404 for the key list is why the licensed row is left out of the count.
        Assert.Contains("kind=updateexe&filename=KeyList.dat -> 404", Log())

        ' The answer is set before the second click, which downloads the files and ends with
        ' exactly one message.
        App.Answer(DialogResult.OK)
        App.Run(Sub() AppFixture.Ctl(Of Button)(dlg, "cmdOK").PerformClick())
        Assert.StartsWith("ダウンロードが終了しました。" & vbCrLf, Assert.Single(App.Messages))
        Assert.False(App.Run(Function() dlg.Visible))
        Assert.Equal({"EldeBexHeron3.ex_", "LpUpKl3.exe", "update.lst"}, UpdateFiles())
        Assert.Equal("UPDATER", File.ReadAllText(gsAppPath & "Update\LpUpKl3.exe"))
        Assert.Equal("PROGRAM", File.ReadAllText(gsAppPath & "Update\EldeBexHeron3.ex_"))
        ' Reading as UTF-8 and matching the Shift_JIS source shows the saved list is re-encoded,
        ' not copied byte for byte.
        Assert.Equal(List, File.ReadAllText(gsAppPath & "Update\update.lst", Encoding.UTF8))
        Assert.Contains("kind=updatelog&appid=kl2017&appver=", Log())
    End Sub

    <Fact>
    Public Sub CheckReportsNoUpdateAndServerFailure()
        ' Only the updater and an older program: nothing to offer, and the fetched list is removed.
        Dim lines = List.Split({vbCrLf}, StringSplitOptions.None)
        ' lines(1) is the updater and lines(3) the 02.09.00 program, so nothing newer is on offer.
        File.WriteAllBytes(Path.Combine(mFolder, "update.lst"), Encoding.GetEncoding(932).GetBytes(lines(1) & vbCrLf & lines(3)))
        Dim dlg = OpenVersion()
        Dim shown = App.Run(Function()
                                AppFixture.Ctl(Of Button)(dlg, "cmdOK").PerformClick()
                                Return {AppFixture.Ctl(Of Label)(dlg, "lblMsg").Text, AppFixture.Ctl(Of Button)(dlg, "cmdOK").Enabled.ToString()}
                            End Function)
        ' With nothing found, the OK button is disabled.
        Assert.Equal({"アップデート情報は見つかりませんでした。", "False"}, shown)
        Assert.Empty(UpdateFiles())

        ' Server stopped: the dialog's own failure message, and the Update folder is left empty.
        App.Run(Sub() AppFixture.Ctl(Of Button)(dlg, "cmdCancel").PerformClick())
        ' Waiting for exit makes sure the port is closed before the next check.
        mServer.Kill()
        mServer.WaitForExit()
        ' A leftover file shows that a failed check also empties the Update folder.
        File.WriteAllText(gsAppPath & "Update\stale.txt", "x")
        ' Cancel closed only the version dialog, so the still-open settings dialog is found again
        ' and reused.
        Dim setting = App.Dialog("FormDialogSetting")
        frmMain.BeginInvoke(New Action(Sub() AppFixture.Ctl(Of Button)(setting, "cmdVersion").PerformClick()))
        dlg = App.Dialog("FormDialogVersion")
        Dim msg = App.Run(Function()
                              AppFixture.Ctl(Of Button)(dlg, "cmdOK").PerformClick()
                              Return AppFixture.Ctl(Of Label)(dlg, "lblMsg").Text
                          End Function)
        Assert.StartsWith("アップデート情報の取得に失敗しました。" & vbCrLf & "update.lst" & vbCrLf & "エラー番号 : ", msg)
        Assert.EndsWith("インターネットへの接続環境を確認して、再度実行してください。", msg)
        Assert.Empty(UpdateFiles())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        App.Run(Sub()
                    ' Reversing the open order closes the nested version dialog before the
                    ' settings dialog that owns it.
                    For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name Like "FormDialog*").Reverse().ToList()
                        f.Close()
                    Next
                    If Directory.Exists(gsAppPath & "Update\") Then
                        For Each f In Directory.GetFiles(gsAppPath & "Update\")
                            File.Delete(f)
                        Next
                    End If
                End Sub)
        ' The second test has already killed the server, hence the HasExited check.
        If Not mServer.HasExited Then mServer.Kill()
        File.WriteAllBytes(gsSettingPath, mSetting)
        ' The recursive delete also removes the served list and payloads.
        Directory.Delete(mFolder, True)
    End Sub
End Class
