' Edits a frame figure held in the shared WakuXml object through a grid, redrawing the preview
' form after each change, and stores the result as a numbered W entry in HeronZukei.xml. Load
' fills the title box and the grid while mbInitializing is set, so the grid events ignore that
' fill. Edits, cursor moves and the add and delete buttons push changes into WakuXml, rebuild the
' temporary selection line and refresh the preview. Saving picks a slot and a code, writes CODE
' and TITLE and then the figure, and leaves Overwrite, Code and Title for the caller with
' DialogResult OK.
Imports C1.Win.C1FlexGrid

Public Class FormDialogEditWaku
    ''' <summary>
    ''' These three fields are set only by SaveXmlWaku, just before DialogResult becomes OK, so the
    ''' caller reads them after the dialog closes.
    ''' </summary>
    Friend Overwrite As Boolean
    Friend Title As String = ""
    Friend Code As Integer = -1

    ''' <summary>
    ''' This flag is True while Load fills the grid, so AfterEdit and AfterRowColChange do not write
    ''' half-loaded grid data back into WakuXml.
    ''' </summary>
    Dim mbInitializing As Boolean

    Private Sub FormDialogEditWaku_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next

        mbInitializing = True
        TextWakuTitle.Text = WakuXml.Title

        WakuXml.InitEditGrid(GridWakuEdit)
        WakuXml.LoadEditGrid(GridWakuEdit)

        mbInitializing = False
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        On Error Resume Next

        DialogResult = Windows.Forms.DialogResult.Cancel
        ' This removes the temporary selection line that the grid events drew, so it does not stay
        ' on the preview after cancelling.
        WakuXml.ClearSelectObjectTempLine()

        If Err.Number <> 0 Then Err.Clear()
    End Sub


    Private Sub GridWakuEdit_AfterEdit(sender As Object, e As RowColEventArgs) Handles GridWakuEdit.AfterEdit
        On Error Resume Next

        If mbInitializing = False Then
            ' The grid values go into WakuXml before the selection line is rebuilt and the preview
            ' is redrawn, so both use the edited data.
            WakuXml.LetEditDataFromGrid(GridWakuEdit)
            WakuXml.MakeSelectObjectTempLine(GridWakuEdit)
            frmPreview.ClearScreen()
            frmPreview.RefreshPreview()
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub GridWakuEdit_AfterRowColChange(sender As Object, e As RangeEventArgs) Handles GridWakuEdit.AfterRowColChange
        On Error Resume Next

        If mbInitializing = False Then
            ' Editing is allowed only when the cell's back colour differs from NotEditableColor,
            ' so the colour that LoadEditGrid paints marks the read-only cells.
            GridWakuEdit.AllowEditing = (GetGridCellBackColor(GridWakuEdit, GridWakuEdit.Row, GridWakuEdit.Col) <> ColorTranslator.FromOle(WakuXml.NotEditableColor))
            WakuXml.MakeSelectObjectTempLine(GridWakuEdit)
            frmPreview.ClearScreen()
            frmPreview.RefreshPreview()
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub ButtonWakuEditAddInput_Click(sender As Object, e As EventArgs) Handles ButtonWakuEditAddInput.Click
        On Error Resume Next

        ' Raising the count adds an item. The grid is rebuilt after the preview so it lists the
        ' new row.
        WakuXml.InputCount += 1

        frmPreview.ClearScreen()
        frmPreview.RefreshPreview()
        RefreshGridWakuEdit()
        If Err.Number <> 0 Then Err.Clear()
    End Sub
    Private Sub ButtonWakuEditAddText_Click(sender As Object, e As EventArgs) Handles ButtonWakuEditAddText.Click
        On Error Resume Next

        WakuXml.TextCount += 1

        frmPreview.ClearScreen()
        frmPreview.RefreshPreview()
        RefreshGridWakuEdit()
        If Err.Number <> 0 Then Err.Clear()
    End Sub
    Private Sub ButtonWakuEditAddLine_Click(sender As Object, e As EventArgs) Handles ButtonWakuEditAddLine.Click
        On Error Resume Next

        WakuXml.LineCount += 1

        frmPreview.ClearScreen()
        frmPreview.RefreshPreview()
        RefreshGridWakuEdit()
        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub RefreshGridWakuEdit()
        On Error Resume Next

        ' The scroll position and the current row are saved because LoadEditGrid rebuilds the
        ' rows.
        Dim nTop As Integer = GridWakuEdit.TopRow
        Dim nLeft As Integer = GridWakuEdit.LeftCol
        Dim nRow As Integer = GridWakuEdit.Row

        WakuXml.LoadEditGrid(GridWakuEdit)

        GridWakuEdit.TopRow = nTop
        GridWakuEdit.LeftCol = nLeft
        ' If the old row no longer exists, the cursor moves to the last row. For example, with
        ' Rows.Count 10 and nRow 12, Row becomes 9.
        If nRow <= GridWakuEdit.Rows.Count - 1 Then
            GridWakuEdit.Row = nRow
        ElseIf nRow >= GridWakuEdit.Rows.Fixed Then
            GridWakuEdit.Row = GridWakuEdit.Rows.Count - 1
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub


    Private Sub ButtonWakuEditDeleteItem_Click(sender As Object, e As EventArgs) Handles ButtonWakuEditDeleteItem.Click
        On Error Resume Next

        If GridWakuEdit.Row >= GridWakuEdit.Rows.Fixed AndAlso GridWakuEdit.Row < GridWakuEdit.Rows.Count Then
            Dim nRow As Integer = GridWakuEdit.Row
            ' The Num column is one-based, so the index given to the Delete methods is one less
            ' than it. Rows whose Type is none of the three labels delete nothing.
            Dim nNum As Integer = ThatsNullInt(GridWakuEdit(nRow, "Num")) - 1

            Select Case ThatsNull(GridWakuEdit(nRow, "Type"))
                Case "入力"
                    WakuXml.DeleteInputValue(nNum)
                Case "文字"
                    WakuXml.DeleteTextValue(nNum)
                Case "線"
                    WakuXml.DeleteLineValue(nNum)
            End Select
            RefreshGridWakuEdit()
        End If

        If Err.Number <> 0 Then Err.Clear()
    End Sub
    Private Sub ButtonWakuEditSave_Click(sender As Object, e As EventArgs) Handles ButtonWakuEditSave.Click
        On Error Resume Next

        ' An error inside SaveXmlWaku ends it early, and this handler then continues with the next
        ' line.
        SaveXmlWaku(True)
        WakuXml.ClearSelectObjectTempLine()

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub ButtonWakuEditSaveAs_Click(sender As Object, e As EventArgs) Handles ButtonWakuEditSaveAs.Click
        On Error Resume Next

        SaveXmlWaku(False)

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    Private Sub SaveXmlWaku(bOverwrite As Boolean)
        Dim nCode As Integer
        Dim nNum As Integer
        Dim cTitle As String

        ' A Retusu of -1 means there is no stored frame to replace, so the save always creates a
        ' new entry.
        If statusEtc(genumStatusEtc.eWaku1).Retusu = -1 Then bOverwrite = False

        cTitle = ThatsNull(TextWakuTitle.Text)
        If cTitle = "" Then
            cTitle = InputBox("枠の名称を設定してください。", "枠の名称設定", "")
            If cTitle = "" Then
                MsgBox("保存を中止します。枠の名称を設定してから保存してください。", vbOKOnly, "確認メッセージ")
                Exit Sub
            End If
        End If

        If bOverwrite Then
            nCode = statusEtc(genumStatusEtc.eWaku1).Retusu
            ' This looks for the W1 to W98 slot that holds the current code. If none matches, nNum
            ' stays 0 and the free-slot search below runs.
            For i As Integer = 1 To 98
                If nCode = CInt(GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "W" & i.ToString, "CODE")) Then
                    nNum = i
                    Exit For
                End If
            Next
        Else
            nCode = GetXmlFigureNewCode(genumStatusEtc.eWaku1)
        End If

        ' The first slot with a positive CODE whose TITLE is the "|;DELETE;|" marker is reused.
        ' Otherwise the slot after the highest used one is taken, so with W1 to W3 coded and none
        ' marked, the frame goes to W4.
        If nNum = 0 Then
            Dim nMaxNum As Integer
            For i As Integer = 1 To 98
                Dim nCodeTemp As Integer = GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "W" & i.ToString, "CODE")
                If nCodeTemp > 0 Then
                    If nMaxNum < i Then nMaxNum = i
                    If GetXmlSettingStr(gsAppPath & "HeronZukei.xml", "W" & i.ToString, "TITLE") = "|;DELETE;|" Then
                        nNum = i
                        Exit For
                    End If
                End If
            Next
            If nNum = 0 Then nNum = nMaxNum + 1
        End If

        PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & nNum.ToString, "CODE", nCode.ToString)
        PutXmlSetting(gsAppPath & "HeronZukei.xml", "W" & nNum.ToString, "TITLE", cTitle)
        SaveXmlFigure(WakuXml, genumStatusEtc.eWaku1, nNum)

        Overwrite = bOverwrite
        Code = nCode
        Title = cTitle
        DialogResult = Windows.Forms.DialogResult.OK
        WakuXml.ClearSelectObjectTempLine()
    End Sub

    ''' <summary>
    ''' The new code is one more than the larger of the stored MAXCODE value and every CODE in slots
    ''' 1 to 98. With MAXCODE 5 and a highest slot code of 7, it returns 8.
    ''' </summary>
    Private Function GetXmlFigureNewCode(ByVal e As genumStatusEtc) As Integer
        Dim cHead As String = ""
        Dim cRoot As String = ""
        Select Case e
            Case genumStatusEtc.eWaku1, genumStatusEtc.eWaku2
                cHead = "W"
                cRoot = "WAKU"
            Case genumStatusEtc.eHoui
                cHead = "H"
                cRoot = "HOUI"
            Case genumStatusEtc.eScale
                cHead = "S"
                cRoot = "SCALE"
        End Select

        GetXmlFigureNewCode = GetXmlSettingNum(gsAppPath & "HeronZukei.xml", "MAXCODE", cRoot)

        For i As Integer = 1 To 98
            Dim nCodeTemp As Integer = GetXmlSettingNum(gsAppPath & "HeronZukei.xml", cHead & i.ToString, "CODE")
            If GetXmlFigureNewCode < nCodeTemp Then GetXmlFigureNewCode = nCodeTemp
        Next
        GetXmlFigureNewCode += 1
        ' The result is written back to MAXCODE, so a later call cannot return this code again,
        ' even after its slot is deleted.
        PutXmlSetting(gsAppPath & "HeronZukei.xml", "MAXCODE", cRoot, GetXmlFigureNewCode.ToString)
    End Function
End Class
