''' <summary>
''' Saves the current data as DXF, XLS, SFC or PDF, one button per format. Each handler creates that
''' format's saver, gives it a start folder from GetInitPath and the last path from the format's
''' global, then calls FileSave. A non-empty returned path replaces that global and is passed to
''' SetPath, which stores its folder for the next save. The DXF, SFC and PDF handlers then call
''' TriangleNameItiAll, but the XLS handler does not. Every save button closes the form with OK,
''' even when FileSave returns an empty path.
''' </summary>
Public Class FormDialogSaveOther

    Private Sub cmdSaveDxf_Click(sender As Object, e As EventArgs) Handles cmdSaveDxf.Click
        On Error Resume Next

        Dim FileSave As ClassFileSaveDxf
        Dim FilePath As String

        FileSave = New ClassFileSaveDxf
        FileSave.InitPath = GetInitPath()
        FileSave.FilePath = gsDxfFilePath

        FilePath = FileSave.FileSave()

        ' An empty result leaves both the global path and the stored folder as they were.
        If FilePath.Length > 0 Then
            gsDxfFilePath = FilePath
            SetPath(FilePath)
        End If

        FileSave = Nothing

        ' This runs after every DXF attempt, whether or not a path came back.
        TriangleNameItiAll()

        Me.DialogResult = DialogResult.OK

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Sub cmdSaveXls_Click(sender As Object, e As EventArgs) Handles cmdSaveXls.Click
        On Error Resume Next

        Dim FileSave As ClassFileSaveXls
        Dim FilePath As String

        FileSave = New ClassFileSaveXls
        FileSave.InitPath = GetInitPath()
        FileSave.FilePath = gsXlsFilePath

        FilePath = FileSave.FileSave()

        ' The same path handling as DXF, except that TriangleNameItiAll is not called afterwards.
        If FilePath.Length > 0 Then
            gsXlsFilePath = FilePath
            SetPath(FilePath)
        End If

        FileSave = Nothing

        Me.DialogResult = DialogResult.OK

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        On Error Resume Next

        Me.DialogResult = DialogResult.Cancel

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Sub cmdSaveSfc_Click(sender As Object, e As EventArgs) Handles cmdSaveSfc.Click
        On Error Resume Next

        Dim FileSave As ClassFileSaveSfc
        Dim FilePath As String

        FileSave = New ClassFileSaveSfc
        FileSave.InitPath = GetInitPath()
        FileSave.FilePath = gsSfcFilePath

        FilePath = FileSave.FileSave()

        If FilePath.Length > 0 Then
            gsSfcFilePath = FilePath
            SetPath(FilePath)
        End If

        FileSave = Nothing

        TriangleNameItiAll()

        Me.DialogResult = DialogResult.OK

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Sub cmdSavePdf_Click_1(sender As Object, e As EventArgs) Handles cmdSavePdf.Click
        On Error Resume Next

        Dim FileSave As ClassFileSavePdf
        Dim FilePath As String

        FileSave = New ClassFileSavePdf
        FileSave.InitPath = GetInitPath()
        FileSave.FilePath = gsPdfFilePath

        FilePath = FileSave.FileSave()

        If FilePath.Length > 0 Then
            gsPdfFilePath = FilePath
            SetPath(FilePath)
        End If

        FileSave = Nothing

        TriangleNameItiAll()

        Me.DialogResult = DialogResult.OK

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    ''' <summary>
    ''' Chooses the start folder in this order: InitDirOther, then InitDir if that is empty, then
    ''' the app's Data folder, then the app folder. For example, if InitDirOther is empty and
    ''' InitDir names a folder that no longer exists, the result is gsAppPath &amp; "Data\" when
    ''' that folder exists.
    ''' </summary>
    Private Function GetInitPath() As String
        On Error Resume Next

        Dim sPath As String

        sPath = GetXmlSettingStr(gsSettingPath, "File", "InitDirOther")

        If ThatsNull(sPath).Length = 0 Then
            sPath = GetXmlSettingStr(gsSettingPath, "File", "InitDir")
        End If

        If System.IO.Directory.Exists(sPath) Then

            sPath = AddYenMark(sPath)

        Else

            If System.IO.Directory.Exists(gsAppPath & "Data\") Then
                sPath = gsAppPath & "Data\"
            Else
                sPath = gsAppPath
            End If

        End If

        If Err.Number <> 0 Then Err.Clear()

        Return sPath

    End Function


    ''' <summary>
    ''' Saves the folder of the chosen file as InitDirOther, so the next save from any of the four
    ''' buttons starts there. Nothing is written if the folder does not exist.
    ''' </summary>
    Private Sub SetPath(sPath As String)
        On Error Resume Next

        sPath = AddYenMark(System.IO.Path.GetDirectoryName(sPath))

        If ThatsNull(sPath).Length > 0 AndAlso System.IO.Directory.Exists(sPath) Then PutXmlSetting(gsSettingPath, "File", "InitDirOther", sPath)

        If Err.Number <> 0 Then Err.Clear()

    End Sub

End Class
