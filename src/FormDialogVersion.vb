Imports System.Text
Imports System.Runtime.InteropServices

Friend Class FormDialogVersion

    ''' <summary>
    ''' Tracks which step the OK button runs next. eList fetches and checks the update list, eUpdate
    ''' downloads the listed files, and eEnd closes the form. UpdateLst moves the mode to eUpdate or
    ''' eEnd.
    ''' </summary>
    Private Enum menumMode
        eList
        eUpdate
        eEnd
    End Enum

    ''' <summary>
    ''' Bytes requested per read when saving a download. The read actually asks for one less than
    ''' this value, so each chunk is 1023 bytes.
    ''' </summary>
    Private Const mlChunkSize As Integer = 1024

    ''' <summary>
    ''' Compared, ignoring case, with the first tab-separated column of each update.lst row; only
    ''' rows whose first column matches it are considered.
    ''' </summary>
    Private msAppId As String
    Private msUrl As String
    Private meMode As menumMode
    ''' <summary>
    ''' Files to download. Filled entries run from index 0 to UBound - 1, and the slot at UBound is
    ''' always an empty trailer left by the grow-after-add pattern in GetListToArray.
    ''' </summary>
    Private mtUpExe() As mtypUpExe
    Private mbSilentMode As Boolean
    ''' <summary>
    ''' Set only when a silent-mode run finishes all downloads; the caller reads it back through
    ''' SilentModeUpdateDownloaded.
    ''' </summary>
    Private mbSilentModeDownloaded As Boolean
    ''' <summary>
    ''' Set at load when the marker file exists; it switches the list and file URLs to the test
    ''' script and stops DownLoadLog from reporting.
    ''' </summary>
    Private mbTestMode As Boolean = False


    ''' <summary>
    ''' One update.lst row accepted for download: the file name passed to the server, its size used
    ''' to weight the progress bar, and the text shown to the user.
    ''' </summary>
    Private Structure mtypUpExe
        Dim sName As String
        Dim nSize As Integer
        Dim Msg As String
    End Structure
    Private Structure VS_FIXEDFILEINFO
        Dim dwSignature As Integer
        Dim dwStrucVersion As Integer
        Dim dwFileVersionMS As Integer
        Dim dwFileVersionLS As Integer
        Dim dwProductVersionMS As Integer
        Dim dwProductVersionLS As Integer
        Dim dwFileFlagsMask As Integer
        Dim dwFileFlags As Integer
        Dim dwFileOS As Integer
        Dim dwFileType As Integer
        Dim dwFileSubtype As Integer
        Dim dwFileDateMS As Integer
        Dim dwFileDateLS As Integer
    End Structure

    Friend Property SilentMode() As Boolean
        Set(ByVal value As Boolean)
            mbSilentMode = value
        End Set
        Get
            Return mbSilentMode
        End Get
    End Property
    Friend ReadOnly Property SilentModeUpdateDownloaded() As Boolean
        Get
            Return mbSilentModeDownloaded
        End Get
    End Property
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        On Error Resume Next

        If System.IO.File.Exists(gsAppPath & "Update\update.lst") = True Then
            System.IO.File.Delete(gsAppPath & "Update\update.lst")
        End If

        Me.Close()

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Any negative value resets the bar to 0. The Static field keeps the last value shown, so a
    ''' repeated value is not written again, except 0, which is always written.
    ''' </summary>
    Private Sub DispPer(ByVal lPer As Integer)

        On Error Resume Next

        Static i As Integer

        If lPer < 0 Then
            Me.prgDonwload.Value = 0
        Else
            If (lPer = 0) Or (lPer <> i) Then
                Me.prgDonwload.Value = lPer
            End If
        End If

        i = lPer

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Reads the server base URL from settings and prepares the dialog in list mode. In silent mode
    ''' it runs the update check at once and closes the form when UpdateLst leaves no more than one
    ''' slot in the list.
    ''' </summary>
    Private Sub FormDialogUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        msAppId = "kl2017"
        msUrl = GetXmlSettingStrInit(gsSettingPath, "Update", "Url", "https://www.vendor.example")

        Me.Text = "バージョン情報"

        Me.lblInfo0.Text = "求積ランド３　Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor
        Me.lblLinkUrl.Text = "https://www.vendor.example/users/dl_kl3.html"

        Me.meMode = menumMode.eList

        Me.txt.Visible = False

        Me.lblObiMsg.Text = ""
        Me.lblLinkUrl.ForeColor = System.Drawing.Color.Blue

        Call DispPer(-1)

        '更新確認を試験モードで確認
        '_updateTest という空のテキストファイルが求積のフォルダに存在する場合に試験モードとする。

        Me.mbTestMode = System.IO.File.Exists(gsAppPath & "_UpdateTest")

        If Me.mbSilentMode = True Then
            Me.UpdateLst()
            If UBound(Me.mtUpExe) <= 1 Then
                Me.Close()
            Else
                ' Hides the splash form so this dialog, which has found updates, stays in front.
                If FormSplash IsNot Nothing Then FormSplash.Hide()
            End If
        End If

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Replaces the path macros an update.lst row may use with real folders. The result is joined
    ''' directly to a file name by GetListToArray, so it must end with a separator.
    ''' </summary>
    Private Function ToRealDir(ByVal sFancyDir As String) As String

        On Error Resume Next

        If InStr(sFancyDir, "$(AppPath)") <> 0 Then
            sFancyDir = Replace(sFancyDir, "$(AppPath)", DelYenMark(gsAppPath))
        End If

        If InStr(sFancyDir, "$(WinPath)") <> 0 Then
            sFancyDir = Replace(sFancyDir, "$(WinPath)", DelYenMark(GetWindowsPath))
        End If

        If InStr(sFancyDir, "$(WinSysPath)") <> 0 Then
            sFancyDir = Replace(sFancyDir, "$(WinSysPath)", DelYenMark(GetWinSysPath))
        End If

        If InStr(sFancyDir, "$(CommonAppDataPath)") <> 0 Then
            sFancyDir = Replace(sFancyDir, "$(CommonAppDataPath)", DelYenMark(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData)))
        End If

        Dim i As Integer

        ' Year macros from H17 to H99 map to a subfolder under File. For example, "$(H30Path)"
        ' becomes gsAppPath & "File\平成30年度".
        For i = 17 To 99
            If InStr(sFancyDir, "$(H" & i & "Path)") <> 0 Then
                sFancyDir = Replace(sFancyDir, "$(H" & i & "Path)", gsAppPath & "File\平成" & i & "年度")
            End If
        Next

        ToRealDir = AddYenMark(sFancyDir)

        If Err.Number <> 0 Then Err.Clear()

    End Function
    Friend Function GetExeVersion(ByRef sFile As String) As String

        Dim fi As System.Diagnostics.FileVersionInfo

        Try

            fi = System.Diagnostics.FileVersionInfo.GetVersionInfo(sFile)
            GetExeVersion = fi.FileVersion

        Catch

            GetExeVersion = "0.0.0.0"
            Err.Clear()

        End Try

    End Function
    Private Function GetFileVersion(ByVal sFile As String) As String

        On Error Resume Next

        Dim sVer As String
        Dim u() As String

        Select Case UCase(Microsoft.VisualBasic.Right(sFile, 4))
            Case ".EXE", ".DLL"
                sVer = GetExeVersion(sFile)
                If Len(sVer) > 0 Then
                    u = Split(sVer, ".")
                    If UBound(u) >= 2 Then
                        sVer = ThatsNullNum(u(0)).ToString("00") & "." & ThatsNullNum(u(1)).ToString("00") & "." & ThatsNullNum(u(2)).ToString("00")
                    End If
                End If
            Case ".DB"
                sVer = GetDbVersion(sFile)
            Case Else
                sVer = ""
        End Select

        Erase u
        GetFileVersion = sVer

        If Err.Number <> 0 Then Err.Clear()

    End Function
    ''' <summary>
    ''' Parses update.lst into tUpExe. Each row is tab-separated: app id, folder macro, file name,
    ''' required version, download name, size, message and an optional condition. A row is kept when
    ''' its target file exists and is older than the required version, or when the folder, file and
    ''' version fields are all empty.
    ''' </summary>
    Private Sub GetListToArray(ByRef tUpExe() As mtypUpExe)

        On Error Resume Next

        Dim line As String
        Dim s() As String
        Dim e As String
        Dim i As Integer
        Dim f As Boolean
        Dim j As Integer
        ReDim tUpExe(0)
        Dim sr As System.IO.StreamReader
        Dim n As Integer, ToTal As Integer

        n = 0
        ToTal = 0

        ' With no list file, the array stays as the single empty trailer slot from the ReDim
        ' above.
        If System.IO.File.Exists(gsAppPath & "Update\update.lst") = False Then
            Exit Sub
        End If

        sr = New System.IO.StreamReader(gsAppPath & "Update\update.lst", System.Text.Encoding.UTF8)

        Do While sr.Peek >= 0
            line = sr.ReadLine
            If Len(line) > 0 And Microsoft.VisualBasic.Left(line, 1) <> ";" Then
                ToTal = ToTal + 1
            End If
        Loop

        sr.Close()
        sr = New System.IO.StreamReader(gsAppPath & "Update\update.lst", System.Text.Encoding.UTF8)

        Do While sr.Peek >= 0

            line = sr.ReadLine

            If Len(line) > 0 Then
                If Microsoft.VisualBasic.Left(line, 1) <> ";" Then

                    n = n + 1

                    If ToTal > 0 Then
                        Call DispPer(ThatsNullInt(50 + (n / ToTal) * 50))
                    End If

                    s = Split(line, vbTab)
                    ' Pads short rows to eight fields, so missing columns read as empty instead of
                    ' raising an index error.
                    ReDim Preserve s(7)

                    If UCase(s(0)) = UCase(Me.msAppId) Then

                        f = False

                        If Len(s(1)) + Len(s(2)) + Len(s(3)) = 0 Then
                            f = True
                        Else
                            s(1) = ToRealDir(s(1))
                            If System.IO.File.Exists(s(1) & s(2)) = True Then
                                e = GetFileVersion(s(1) & s(2))
                                ' This is a string comparison. It matches version order because
                                ' GetFileVersion pads each part to two digits, so "03.02.00" >
                                ' "03.01.05" is True.
                                If s(3) > e Then
                                    f = True
                                    '前に同じものが無いか調査
                                    For j = LBound(tUpExe) To UBound(tUpExe) - 1
                                        Select Case UCase(tUpExe(j).sName)
                                            Case UCase(s(4))
                                                f = False
                                                Exit For
                                        End Select
                                    Next
                                    'If句が存在？
                                    If f = True Then
                                        If Len(ThatsNull(s(7))) > 0 Then
                                            ' The condition column can still veto the row;
                                            ' CheckIfCondition may itself download and inspect a
                                            ' file.
                                            f = CheckIfCondition(s(7))
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If f = True Then
                            ' Fills the current trailer slot and then grows the array by one,
                            ' which keeps the empty-trailer invariant.
                            tUpExe(i).sName = s(4)
                            tUpExe(i).nSize = ThatsNullInt(s(5))
                            tUpExe(i).Msg = s(6)
                            i = i + 1
                            ReDim Preserve tUpExe(i)
                        End If

                    End If

                End If
            End If

        Loop

        sr.Close()

        Erase s

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Reports a completed download to the server, tagged with the app id and this program's
    ''' version as zero-padded parts. The response is ignored, and any failure is swallowed so it
    ''' cannot stop the update.
    ''' </summary>
    Private Sub DownLoadLog()

        If mbTestMode = True Then
            '更新確認の試験モード
            Exit Sub
        End If

        Dim sAppVer As String = ThatsNullNum(GetMyFileVersion(0)).ToString("00") & "." & ThatsNullNum(GetMyFileVersion(1)).ToString("00") & "." & ThatsNullNum(GetMyFileVersion(2)).ToString("00")
        Dim sUrl As String = Me.msUrl & "/cgi-bin/update.cgi?kind=updatelog&appid=" & Me.msAppId & "&appver=" & sAppVer

        Try
            With CType(System.Net.WebRequest.Create(sUrl), System.Net.HttpWebRequest)
                .Timeout = 15000
                .Method = "GET"
                Dim response As System.Net.HttpWebResponse = .GetResponse
                response.Close()
            End With
        Catch
            Err.Clear()
        End Try

    End Sub
    ''' <summary>
    ''' Downloads one named file into the Update folder and returns True on success. If anything
    ''' fails, including a name rejected by GetUpdateFilePath, it shows the error number and text in
    ''' lblMsg and returns False.
    ''' </summary>
    Private Function DownLoadUpdateExe(ByVal sName As String) As Boolean

        Dim res As System.Net.HttpWebResponse = Nothing

        Try
            Dim sPath As String = Me.GetUpdateFilePath(sName)
            Dim sUrl As String = Me.msUrl & "/cgi-bin/update.cgi?kind=updateexe&filename=" & sName

            If mbTestMode = True Then
                '更新確認の試験モード
                sUrl = Me.msUrl & "/cgi-bin/updatetest.cgi?kind=updateexe&filename=" & sName
            End If

            Dim req As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(sUrl), System.Net.HttpWebRequest)

            req.Timeout = 15000
            req.Method = "GET"

            ' This sets the protocol for the whole process. It must be in place before GetResponse
            ' opens the HTTPS connection.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12

            ' The delete is needed because the FileStream below uses CreateNew, which fails if the
            ' file is already there.
            If System.IO.File.Exists(sPath) = True Then
                System.IO.File.Delete(sPath)
            End If

            res = CType(req.GetResponse(), System.Net.HttpWebResponse)

            If res IsNot Nothing AndAlso res.StatusCode = System.Net.HttpStatusCode.OK Then
                'HTTP GETによるwebの内容の取得
                Dim resStrm As System.IO.Stream = res.GetResponseStream
                Using br As New System.IO.BinaryReader(resStrm)
                    Using fs As New System.IO.FileStream(sPath, System.IO.FileMode.CreateNew)
                        Using bw As New System.IO.BinaryWriter(fs)
                            Try
                                Do
                                    ' ReadBytes returns an empty array at the end of the stream,
                                    ' which ends the loop. A short final chunk is written as it
                                    ' is.
                                    Dim readBytes As Byte() = br.ReadBytes(mlChunkSize - 1)
                                    If readBytes.Length <= 0 Then Exit Do
                                    bw.Write(readBytes, 0, readBytes.Length)
                                Loop
                            Catch ex As System.IO.EndOfStreamException
                                Err.Clear()
                            End Try
                        End Using
                    End Using
                End Using
                resStrm.Close()
            End If
            If res IsNot Nothing Then res.Close()

            req = Nothing

            DownLoadUpdateExe = True

        Catch

            If Err.Number <> 0 Then
                Me.lblMsg.Text = "ファイルのダウンロードに失敗しました。" & vbCrLf & sName & vbCrLf & vbCrLf & "エラー番号 : " & Err.Number & vbCrLf & "エラー内容 : " & Err.Description & vbCrLf & vbCrLf & "インターネットへの接続環境を確認して、再度実行してください。"
                Me.lblMsg.Refresh()
            End If

            If res IsNot Nothing Then
                If res.StatusCode <> System.Net.HttpStatusCode.OK Then
                    Me.lblMsg.Text = "ファイルのダウンロードに失敗しました。" & vbCrLf & sName & vbCrLf & vbCrLf & "エラー番号 : " & CType(res.StatusCode, Integer) & vbCrLf & "エラー内容 : " & res.StatusDescription & vbCrLf & vbCrLf & "インターネットへの接続環境を確認して、再度実行してください。"
                    Me.lblMsg.Refresh()
                End If
            End If

            DownLoadUpdateExe = False
            If Err.Number <> 0 Then Err.Clear()

        End Try

    End Function
    ''' <summary>
    ''' Resolves the name against the Update folder and throws ArgumentException if the result falls
    ''' outside it or equals the folder itself. For example, "a.exe" is accepted, while "..\a.exe"
    ''' and "" are both rejected.
    ''' </summary>
    Private Function GetUpdateFilePath(ByVal sName As String) As String

        Dim sBase As String = System.IO.Path.GetFullPath(gsAppPath & "Update\")
        Dim sPath As String = System.IO.Path.GetFullPath(sBase & sName)

        If Not sPath.StartsWith(sBase, System.StringComparison.OrdinalIgnoreCase) OrElse sPath.Length <= sBase.Length Then
            Throw New System.ArgumentException(sName)
        End If

        Return sPath

    End Function
    Private Function DownLoadUpdateLst() As Boolean

        Dim res As System.Net.HttpWebResponse = Nothing

        Try

            Dim sUrl As String = Me.msUrl & "/cgi-bin/update.cgi?kind=updatelst"

            If mbTestMode = True Then
                '更新確認の試験モード
                sUrl = Me.msUrl & "/cgi-bin/updatetest.cgi?kind=updatelst"
            End If

            Dim req As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(sUrl), System.Net.HttpWebRequest)

            req.Timeout = 15000
            req.Method = "GET"

            res = CType(req.GetResponse(), System.Net.HttpWebResponse)

            If res.StatusCode = System.Net.HttpStatusCode.OK Then
                'HTTP GETによるwebの内容の取得
                If Me.SaveStreamToFile(res.GetResponseStream()) = False Then
                    ' Sends a failed save into the same Catch path as a network error, so the user
                    ' sees a message.
                    Throw New System.IO.IOException()
                End If
            End If

            res.Close()
            req = Nothing

            DownLoadUpdateLst = True

        Catch

            If Err.Number <> 0 Then
                Me.lblMsg.Text = "アップデート情報の取得に失敗しました。" & vbCrLf & "update.lst" & vbCrLf & "エラー番号 : " & Err.Number & vbCrLf & "エラー内容 : " & Err.Description & vbCrLf & vbCrLf & "インターネットへの接続環境を確認して、再度実行してください。"
                Me.lblMsg.Refresh()
            End If

            If res IsNot Nothing Then
                If res.StatusCode <> System.Net.HttpStatusCode.OK Then
                    Me.lblMsg.Text = "ファイルのダウンロードに失敗しました。" & vbCrLf & "update.lst" & vbCrLf & vbCrLf & "エラー番号 : " & CType(res.StatusCode, Integer) & vbCrLf & "エラー内容 : " & res.StatusDescription & vbCrLf & vbCrLf & "インターネットへの接続環境を確認して、再度実行してください。"
                    Me.lblMsg.Refresh()
                End If
            End If

            DownLoadUpdateLst = False
            If Err.Number <> 0 Then Err.Clear()

        End Try

    End Function
    ''' <summary>
    ''' Runs the check step. It empties or creates the Update folder, downloads and parses the list,
    ''' then either reports that nothing was found (eEnd) or lists the pending messages and arms the
    ''' OK button for downloading (eUpdate).
    ''' </summary>
    Private Sub UpdateLst()

        On Error Resume Next

        Me.Cursor = System.Windows.Forms.Cursors.Default

        cmdOK.Enabled = False
        cmdCancel.Enabled = False

        Me.lblObiMsg.Text = "Updateフォルダをクリアしています..."
        Me.lblObiMsg.Refresh()
        Call DispPer(0)

        If System.IO.Directory.Exists(gsAppPath & "Update\") = False Then
            System.IO.Directory.CreateDirectory(gsAppPath & "Update\")
        Else
            Call Me.ClearUpdateFolder()
        End If

        Me.lblObiMsg.Text = "アップデート情報を取得しています..."
        Me.lblObiMsg.Refresh()

        Dim bRet As Boolean

        bRet = Me.DownLoadUpdateLst()

        ' On a failed download, only Cancel stays enabled, so the user can close the dialog but
        ' cannot retry from this form.
        If bRet = False Then
            Call ClearUpdateFolder()
            lblObiMsg.Text = ""
            lblObiMsg.Refresh()
            Me.cmdOK.Enabled = False
            Me.cmdCancel.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        Me.lblObiMsg.Text = "アップデートが必要かどうか調べています..."
        Me.lblObiMsg.Refresh()

        Call GetListToArray(mtUpExe)

        If bRet = False Then

            Call DispPer(-1)

            lblObiMsg.Text = ""
            lblObiMsg.Refresh()

            Me.fra.Visible = False
            Me.cmdOK.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.Default

        Else

            Me.lblObiMsg.Text = "接続を終了しています..."
            Me.lblObiMsg.Refresh()

            ' UBound counts the filled entries plus the trailer.
            If UBound(mtUpExe) <= 1 Then

                Me.lblMsg.Text = "アップデート情報は見つかりませんでした。"
                Me.lblMsg.Refresh()

                Me.cmdOK.Enabled = False
                Me.cmdCancel.Enabled = True

                Me.meMode = menumMode.eEnd

                If System.IO.File.Exists(gsAppPath & "Update\update.lst") = True Then
                    System.IO.File.Delete(gsAppPath & "Update\update.lst")
                End If

            Else

                Me.lblMsg.Text = "アップデート情報が" & UBound(mtUpExe) - 1 & "件みつかりました。" & vbCrLf & "ダウンロードを開始しますか？"
                Me.lblMsg.Refresh()

                Me.txt.Text = ""
                Me.txt.Visible = True

                Dim i As Integer
                ' Builds one bullet line per pending file from its message column, with no line
                ' break before the first one.
                For i = LBound(mtUpExe) To UBound(mtUpExe) - 1
                    If i > LBound(mtUpExe) Then
                        Me.txt.Text = Me.txt.Text & vbCrLf & " ・ " & mtUpExe(i).Msg
                    Else
                        Me.txt.Text = " ・ " & mtUpExe(i).Msg
                    End If
                Next

                Call DispPer(-1)

                Me.cmdOK.Text = "更新ファイルをダウンロードする"

                Me.cmdOK.Enabled = True
                Me.cmdCancel.Enabled = True

                Me.meMode = menumMode.eUpdate

            End If

            Me.lblObiMsg.Text = ""
            Me.Cursor = System.Windows.Forms.Cursors.Default

            If Err.Number <> 0 Then Err.Clear()

        End If

    End Sub
    ''' <summary>
    ''' Downloads every listed file in order and stops at the first failure. On failure it empties
    ''' the Update folder so no partial set is left behind. On success it reports the download,
    ''' tells the user to restart, and closes the form.
    ''' </summary>
    Private Sub UpdateExe()

        On Error Resume Next

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Me.cmdOK.Enabled = False
        Me.cmdCancel.Enabled = False

        Call DispPer(0)

        Dim i As Integer
        Dim f As Boolean

        Dim l As Integer
        Dim t As Integer

        ' The total size is the denominator for progress, so each file advances the bar by its
        ' share of 80. For example, sizes 100 and 300 give 20 and then 80.
        For i = LBound(mtUpExe) To UBound(mtUpExe) - 1
            t = t + mtUpExe(i).nSize
        Next

        Dim p As Integer

        For i = LBound(mtUpExe) To UBound(mtUpExe) - 1

            ' Shows the file number counting from 1 and the number of filled entries.
            Me.lblObiMsg.Text = "ダウンロード中 (" & i + 1 & "/" & UBound(mtUpExe) & ") 件..."

            l = l + mtUpExe(i).nSize
            f = Me.DownLoadUpdateExe(mtUpExe(i).sName)

            p = ThatsNullInt((l / t) * 80)
            Call DispPer(p)

            If f = False Then Exit For

        Next

        If f = True Then
            Call DispPer(90)
            Call DownLoadLog()
        Else
            Call ClearUpdateFolder()
            Call DispPer(-1)
            Me.txt.Visible = False
            Me.lblObiMsg.Text = ""
            Me.lblObiMsg.Refresh()
            Me.cmdOK.Enabled = False
            Me.cmdCancel.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        Call DispPer(100)

        Me.lblObiMsg.Text = "接続を終了しています..."
        Me.lblObiMsg.Refresh()

        If f = True Then
            Me.lblObiMsg.Text = "ダウンロードが終了しました。"
            Me.lblObiMsg.Refresh()
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default

        If f = True Then
            Call DispPer(100)
            If mbSilentMode = False Then
                MsgBox("ダウンロードが終了しました。" & vbCrLf & "求積ランド３を再起動してください。", MsgBoxStyle.OkOnly, "アップデート")
            Else
                MsgBox("ダウンロードが終了しました。" & vbCrLf & "求積ランド３を再起動してアップデートを適用します。", MsgBoxStyle.OkOnly, "アップデート")
                mbSilentModeDownloaded = True
            End If
        End If

        Me.meMode = menumMode.eEnd

        ' Cancel must be enabled again before Close, because FormClosing blocks closing while
        ' Cancel is disabled.
        Me.cmdOK.Enabled = True
        Me.cmdCancel.Enabled = True

        Me.Close()

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Dispatches to the step chosen by meMode, so the same button checks, downloads, and then
    ''' closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        On Error Resume Next

        Select Case meMode
            Case menumMode.eList
                Call Me.UpdateLst()
            Case menumMode.eUpdate
                Call Me.UpdateExe()
            Case menumMode.eEnd
                Call Me.Close()
        End Select

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Disabled Cancel marks a check or download in progress, and the close is refused until that
    ''' step re-enables it.
    ''' </summary>
    Private Sub FormDialogUpdate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        On Error Resume Next

        If Me.cmdCancel.Enabled = False Then
            e.Cancel = True
        Else
            mtUpExe = Nothing
        End If

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Reads the first row of the database's Version table and returns "Major.Minor" with two
    ''' digits each (Major 2, Minor 5 gives "02.05"). It returns "" if the table is missing, empty,
    ''' or its Version column is null.
    ''' </summary>
    Private Function GetDbVersion(ByVal sFile As String) As String

        On Error Resume Next

        Dim s As String = ""
        Dim objData As New ClassHandleDatabase

        objData.ConnectionPath = sFile

        If objData.IsExistTable("Version") = True Then
            Using dt As DataTable = objData.DataTable("SELECT * FROM Version")
                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        If IsDBNull(dt.Rows(0)("Version")) = False Then
                            s = ThatsNullNum(dt.Rows(0)("Major")).ToString("00") & "." & ThatsNullNum(dt.Rows(0)("Minor")).ToString("00")
                        End If
                    End If
                End If
            End Using
        End If

        objData.ConnectionDispose()

        If Err.Number <> 0 Then Err.Clear()

        Return s

    End Function
    ''' <summary>
    ''' Deletes only the files directly inside Update; subfolders are left alone. Resume Next lets
    ''' the loop go on past a file that cannot be deleted.
    ''' </summary>
    Private Sub ClearUpdateFolder()

        On Error Resume Next

        Dim file() As String = System.IO.Directory.GetFiles(gsAppPath & "Update\", "*.*")
        Dim i As Integer

        For i = 0 To file.Length - 1
            System.IO.File.Delete(file(i))
        Next

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' The label's own text is opened as the link, so each clickable label must show a full URL.
    ''' </summary>
    Private Sub lblLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLinkUrl.Click, lblUrl1.Click, lblUrl0.Click

        On Error GoTo EndSub

        Dim lbl As System.Windows.Forms.Label = CType(sender, System.Windows.Forms.Label)
        Dim sUrl As String = ThatsNull(lbl.Text)

        Call ExecuteLink(sUrl, False, System.Diagnostics.ProcessWindowStyle.Normal)

EndSub:

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    ''' <summary>
    ''' Evaluates a comma-separated list of KEY=value clauses as an AND. Once a clause gives False,
    ''' later clauses are skipped. Unknown keys leave the result unchanged, and file and folder
    ''' paths are relative to gsAppPath. For example, "EXISTDIR=Data,NOTEXISTFILE=a.txt" is True
    ''' only if both clauses hold.
    ''' </summary>
    Private Function CheckIfCondition(ByVal sIf As String) As Boolean

        On Error Resume Next

        CheckIfCondition = True

        Dim u() As String = Split(sIf, ",")
        Dim s() As String
        Dim i As Integer

        For i = 0 To u.Length - 1
            If CheckIfCondition = True Then
                If ThatsNull(u(i)).Length > 0 Then
                    s = Split(u(i), "=")
                    ' Gives clauses with no "=" an empty value instead of an index error.
                    ReDim Preserve s(1)
                    Select Case ThatsNull(s(0)).ToUpper
                        Case "NOTEXISTDIR"
                            CheckIfCondition = Not System.IO.Directory.Exists(gsAppPath & ThatsNull(s(1)))
                        Case "NOTEXISTFILE"
                            CheckIfCondition = Not System.IO.File.Exists(gsAppPath & ThatsNull(s(1)))
                        Case "EXISTDIR"
                            CheckIfCondition = System.IO.Directory.Exists(gsAppPath & ThatsNull(s(1)))
                        Case "EXISTFILE"
                            CheckIfCondition = System.IO.File.Exists(gsAppPath & ThatsNull(s(1)))
                        Case "UPDATECHECK"
                            CheckIfCondition = UpdateCheck(s(1))
                    End Select
                End If
            End If
        Next

        Erase s
        Erase u

        If Err.Number <> 0 Then Err.Clear()

    End Function
    ''' <summary>
    ''' Downloads the named file, keeps only its lines that start with "Data", decrypts them with
    ''' DeArcfour, and returns True only if the code derived from the installation's CdNo and
    ''' KeyCode appears as a comma-delimited entry. A failed download or a missing installation
    ''' value gives False.
    ''' </summary>
    Private Function UpdateCheck(ByVal sFile As String) As Boolean

        On Error Resume Next

        Dim f As Boolean = Me.DownLoadUpdateExe(sFile)

        If f = False Then
            Return False
        End If

        UpdateCheck = False

        Dim sNameFile As String = gsAppPath & "\Update\" & sFile

        If System.IO.File.Exists(sNameFile) Then

            Dim r As New System.IO.StreamReader(sNameFile, System.Text.Encoding.GetEncoding("shift_jis"))
            Dim sLine As String = ""

            Do While Not r.EndOfStream
                Dim sLineWk As String = r.ReadLine
                If sLineWk.StartsWith("Data") Then
                    sLine = sLine & sLineWk & vbCrLf
                End If
            Loop

            r.Close()

            ' Commas are added at both ends so that every entry, including the first and last, is
            ' matched whole. A code cannot match the tail of a longer entry.
            sLine = "," & DeArcfour(sLine, GetShortP() & "_" & GetLongP) & ","

            Dim sCdNo As String = "", sKeyCode As String = ""

            GetInfoIni(sCdNo, sKeyCode)

            If sCdNo.Length > 0 AndAlso sKeyCode.Length > 0 Then
                Dim sCryptCode As String = "," & GetCryptCode(sCdNo, sKeyCode) & ","
                UpdateCheck = (sLine.IndexOf(sCryptCode) > -1)
            End If

        End If

        If Err.Number <> 0 Then Err.Clear()

    End Function
    ''' <summary>
    ''' Combines fixed-position digit groups from both inputs into one integer and returns its last
    ''' eight digits, zero-padded; for example, a total of 123 gives "00000123".
    ''' </summary>
    Private Function GetCryptCode(ByVal sCdNo As String, ByVal sKeyCode As String) As String

        Dim a As Integer = ThatsNullInt(Mid(sCdNo, 6, 2)) * 123123 + ThatsNullInt(Mid(sCdNo, 5, 2)) * 28 - ThatsNullInt(Mid(sCdNo, 6, 3)) * 9 + 123456789

        Dim c As Integer = ThatsNullInt(Mid(sKeyCode, 1, 4)) * 5697 + ThatsNullInt(Mid(sKeyCode, 5, 2)) + ThatsNullInt(Mid(sKeyCode, 6, 3)) * 1123

        Dim d As Integer = ThatsNullInt(Mid(sKeyCode, 2, 1)) * ThatsNullInt(Mid(sCdNo, 4, 1)) * ThatsNullInt(Mid(sKeyCode, 3, 2)) + ThatsNullInt(Mid(sKeyCode, 8, 1))

        Dim e As Integer = ThatsNullInt(Mid(sCdNo, 1, 4)) + ThatsNullInt(Mid(sCdNo, 5, 4)) + ThatsNullInt(Mid(sKeyCode, 1, 4)) + ThatsNullInt(Mid(sKeyCode, 5, 4))

        Dim x As Integer = a + c + d + e

        Return Microsoft.VisualBasic.Right("0000000000" & x.ToString(), 8)

    End Function
    ''' <summary>
    ''' Encrypts Shift-JIS text and writes each byte as three decimal digits (byte 7 becomes "007").
    ''' A new "DataN=" line starts every 200 bytes, numbered from Data1, which is the format
    ''' DeArcfour reads back.
    ''' </summary>
    Private Function EnArcfour(ByVal s As String, ByVal Password As String) As String

        Dim a As Byte() = System.Text.Encoding.GetEncoding(932).GetBytes(s)

        Dim b As Byte() = ProcArcfour(a, Password)

        Dim sWork As String = "Data1="
        Dim nCount As Integer = 2

        For i As Integer = 0 To b.Length - 1
            sWork &= Microsoft.VisualBasic.Right("000" & b(i).ToString, 3)
            If (i + 1) Mod 200 = 0 Then
                sWork &= vbCrLf & "Data" & nCount & "="
                nCount = nCount + 1
            End If
        Next

        Return sWork

    End Function
    ''' <summary>
    ''' Reverses EnArcfour. It drops each line's "DataN=" prefix, joins the digits, turns each
    ''' three-digit group back into a byte, and runs the same cipher, which is its own inverse.
    ''' </summary>
    Private Function DeArcfour(ByVal s As String, ByVal Password As String) As String

        Dim asg() As String = Split(s, vbCrLf)
        Dim a As Integer

        s = ""

        For i As Integer = 0 To asg.Length - 1
            asg(i) = asg(i).Substring(asg(i).IndexOf("=") + 1)
            ' The digits contain no "=", so IndexOf returns -1 and this Substring keeps the whole
            ' remainder. An empty trailing line adds nothing.
            s = s & asg(i).Substring(asg(i).IndexOf("=") + 1)
        Next

        Dim byteSource(CInt(s.Length / 3) - 1) As Byte

        For i As Integer = 0 To s.Length - 1 Step 3
            byteSource(a) = Convert.ToByte(ThatsNullNum(s.Substring(i, 3)))
            a += 1
        Next

        Dim b As Byte() = ProcArcfour(byteSource, Password)

        Return System.Text.Encoding.GetEncoding(932).GetString(b)

    End Function
    ''' <summary>
    ''' Runs the Arcfour key schedule and keystream XOR over the bytes. An empty password or empty
    ''' input gives a one-byte zero array instead of a result.
    ''' </summary>
    Private Function ProcArcfour(ByVal byteSource() As Byte, ByVal Password As String) As Byte()

        On Error Resume Next

        Dim P As Integer
        Dim I As Integer
        Dim J As Integer

        Dim Temp As Integer
        Dim Key(255) As Integer
        Dim Data() As Byte
        Dim byteKey() As Byte

        If Len(Password) = 0 Then
            ReDim Data(0)
            Return Data
        End If

        If byteSource.Length = 0 Then
            ReDim Data(0)
            Return Data
        End If

        byteKey = System.Text.Encoding.GetEncoding(932).GetBytes(Password)

        For I = 0 To 255
            Key(I) = I
        Next I

        I = 0
        J = 0

        For I = 0 To 255
            J = (J + Key(I) + (byteKey(I Mod Len(Password)))) Mod 256
            Temp = Key(I)
            Key(I) = Key(J)
            Key(J) = Temp
        Next I

        I = 0
        J = 0

        Dim K As Integer = 0

        Data = byteSource
        ' ReDim Preserve allocates a new array of the same length, so the XOR below writes to a
        ' copy and the caller's byte array is not changed.
        ReDim Preserve Data(UBound(Data))

        For P = 0 To byteSource.Length - 1
            I = (I + 1) Mod 256
            J = (J + Key(I)) Mod 256
            Temp = Key(I)
            Key(I) = Key(J)
            Key(J) = Temp
            Data(P) = Data(P) Xor Key((Key(I) + Key(J)) Mod 256)
        Next

        Return Data

    End Function
    ''' <summary>
    ''' Reads CdNo and KeyCode from InstList.ini as "Key,Value" lines and drops any text after a
    ''' quote mark. Both outputs stay "" when the file or key is absent.
    ''' </summary>
    Private Sub GetInfoIni(ByRef sCdNo As String, ByRef sKeyCode As String)

        On Error Resume Next

        sCdNo = ""
        sKeyCode = ""

        If System.IO.File.Exists(Heron3.gsAppPath & "InstList.ini") = True Then

            Dim nFfile As Integer = FreeFile()
            Dim s As String
            Dim sAry() As String

            FileOpen(nFfile, gsAppPath & "InstList.ini", OpenMode.Input)

            Do While Not EOF(nFfile)

                ' Clearing here makes the check below react only to a failed LineInput, not to an
                ' earlier error.
                Err.Clear()

                s = ThatsNull(LineInput(nFfile))

                If Err.Number <> 0 Then
                    Exit Do
                End If

                If s.Length > 0 Then

                    If s.IndexOf("'") > 0 Then
                        s = s.Substring(0, s.IndexOf("'"))
                        s = RTrim(s)
                    End If

                    sAry = Split(s, ",")

                    Select Case sAry(0)
                        Case "CdNo"
                            sCdNo = sAry(1)
                        Case "KeyCode"
                            sKeyCode = sAry(1)
                    End Select

                End If

            Loop

            FileClose(nFfile)

        End If

        If Err.Number <> 0 Then Err.Clear()

    End Sub
    Friend Function SaveStreamToFile(ByVal streamSource As System.IO.Stream) As Boolean
        Try

            Dim eEncoding As Encoding = System.Text.Encoding.GetEncoding("shift_jis")
            Using r As New System.IO.StreamReader(streamSource, eEncoding)
                Using w As New System.IO.StreamWriter(Heron3.gsAppPath & "Update\update.lst")

                    w.Write(r.ReadToEnd)
                End Using
            End Using

            SaveStreamToFile = True

        Catch

            SaveStreamToFile = False
            Err.Clear()

        End Try
    End Function

    Private Sub lblUrl0_Click(sender As Object, e As EventArgs) Handles lblUrl0.Click

    End Sub
End Class
