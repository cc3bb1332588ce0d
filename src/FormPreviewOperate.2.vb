' Settings panel for the preview that shows one group of panels at a time according to a shared
' mode value (geShowMode), and keeps the selector radio buttons and grid rows in step with that
' mode. ShowForm hides every panel, shows the ones for the requested mode, refreshes font data and
' stacks the floating panels on top. SelectForm checks the radio button for a mode, and
' SelectObject moves the current grid's row to the globally selected object index. Every routine
' runs under On Error Resume Next, so a failing step is skipped rather than stopping the rest of
' the routine.
Partial Class FormPreviewOperate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that handlers in the class can attach to these controls through
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents lblPointLeft As System.Windows.Forms.Label
    Private WithEvents lblPointTop As System.Windows.Forms.Label
    Private WithEvents lblPointLeft2 As System.Windows.Forms.Label
    Private WithEvents lblPointTop2 As System.Windows.Forms.Label
    Private WithEvents lblPointRight As System.Windows.Forms.Label
    Private WithEvents lblPointRight2 As System.Windows.Forms.Label
    Private WithEvents lblPointBottom As System.Windows.Forms.Label
    Private WithEvents lblPointBottom2 As System.Windows.Forms.Label
    Private WithEvents cmdFunctionFileSave As Button
    Private WithEvents panelKoujyoSort As FlowLayoutPanel
    Private WithEvents cmdKoujyoSortUpper As Button
    Private WithEvents cmdKoujyoSortLower As Button
    Private WithEvents lblFontAll As Label
    Private WithEvents lblFontNameAll As Label
    Private WithEvents cmdSaveSettingPrintFont As Button
    Private WithEvents PanelBackgroundPic As FlowLayoutPanel
    Private WithEvents ButtonBackgroundPicLoad As Button
    Private WithEvents ButtonBackgroundPicClear As Button
    Private WithEvents ButtonWakuEdit As Button
    Private WithEvents ButtonWakuDelete As Button

    ''' <summary>
    ''' Returns at once when the requested mode is already current, so repeated calls do not hide
    ''' and show panels again or record another undo entry.
    ''' </summary>
    Friend Sub ShowForm(ByVal eShowMode As genumShowMode)
        On Error Resume Next
        If geShowMode = eShowMode Then
            Return
        End If
        ' Every panel is hidden first and only the requested mode's panels are shown again;
        ' panelSelecter is the only one that stays visible in all modes.
        panelPoint.Visible = False
        panelFont.Visible = False
        panelSelecter.Visible = True
        panelZumen.Visible = False
        panelZumenGun.Visible = False
        panelHyou.Visible = False
        panelTitle.Visible = False
        panelScale.Visible = False
        panelHoui.Visible = False
        panelWaku.Visible = False
        panelSoukatu.Visible = False
        panelScaleValue.Visible = False
        panelKoujyoSort.Visible = False
        PanelFontNameAll.Visible = False
        PanelBackgroundPic.Visible = False
        ' The mode is stored before the panels are shown, so SelectObject and later ShowForm calls
        ' see the new mode even if a step below fails.
        geShowMode = eShowMode
        Select Case eShowMode
            Case genumShowMode.eZumen
                lblHeader.Text = "図面の全般設定"
                panelZumen.Visible = True
                panelScaleValue.Visible = True
                PanelFontNameAll.Visible = True
                PanelBackgroundPic.Visible = True
                radioSelecterZumen.Focus()
                Me.Focus()
            Case genumShowMode.eZumenGun
                lblHeader.Text = "図面の個別設定"
                panelZumenGun.Visible = True
                radioSelecterGun.Focus()
                Me.Focus()
                ' Only the grid-based modes (eZumenGun, eWaku, eSoukatu) call ResizeGrid after
                ' their panel becomes visible.
                ResizeGrid()
            Case genumShowMode.eHyou
                lblHeader.Text = "面積表の全般設定"
                panelHyou.Visible = True
                radioSelecterHyou.Focus()
                Me.Focus()
            Case genumShowMode.eTitle
                lblHeader.Text = "タイトルの設定"
                panelTitle.Visible = True
                radioSelecterTitle.Focus()
                Me.Focus()
            Case genumShowMode.eScale
                lblHeader.Text = "スケールの設定"
                panelScale.Visible = True
                panelScaleValue.Visible = True
                radioSelecterScale.Focus()
                Me.Focus()
            Case genumShowMode.eHoui
                lblHeader.Text = "方位の設定"
                panelHoui.Visible = True
                radioSelecterHoui.Focus()
                Me.Focus()
            Case genumShowMode.eWaku
                lblHeader.Text = "枠の設定"
                panelWaku.Visible = True
                radioSelecterWaku.Focus()
                Me.Focus()
                ResizeGrid()
            Case genumShowMode.eSoukatu
                lblHeader.Text = "面積表の個別設定"
                ' The summary data is loaded before its panel is made visible, so the grid is
                ' filled when it first appears.
                LoadSoukatu()
                panelSoukatu.Visible = True
                radioSelecterSoukatu.Focus()
                Me.Focus()
                ResizeGrid()
        End Select
        ' Runs for every mode, including a mode value that matches no Case, in which case only the
        ' selector panel is shown.
        SetFontData()
        ' Each BringToFront call puts its panel above the previous ones, so PanelFontNameAll ends
        ' up topmost and panelScaleValue lowest of these five.
        panelScaleValue.BringToFront()
        panelPoint.BringToFront()
        panelFont.BringToFront()
        panelKoujyoSort.BringToFront()
        PanelFontNameAll.BringToFront()
        ' The undo entry is made after the mode and font data are in place.
        mdlSankaku.clsUndo.MakeUndoDataChangeForm()
        ' Clears any error left over from the skipped steps so it does not carry over to the
        ' caller.
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Mode values with no matching Case leave the radio buttons unchanged.
    ''' </summary>
    Friend Sub SelectForm(ByVal eShowMode As genumShowMode)
        On Error Resume Next
        Select Case eShowMode
            Case genumShowMode.eZumen
                radioSelecterZumen.Checked = True
            Case genumShowMode.eZumenGun
                radioSelecterGun.Checked = True
            Case genumShowMode.eHyou
                radioSelecterHyou.Checked = True
            Case genumShowMode.eTitle
                radioSelecterTitle.Checked = True
            Case genumShowMode.eScale
                radioSelecterScale.Checked = True
            Case genumShowMode.eHoui
                radioSelecterHoui.Checked = True
            Case genumShowMode.eWaku
                radioSelecterWaku.Checked = True
            Case genumShowMode.eSoukatu
                radioSelecterSoukatu.Checked = True
        End Select
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The eZumen, eHyou, eScale, eHoui and eWaku modes have no grid row to set, so they do
    ''' nothing.
    ''' </summary>
    Friend Sub SelectObject()
        On Error Resume Next
        Select Case geShowMode
            Case genumShowMode.eZumen
            Case genumShowMode.eZumenGun
                gridGunList.Row = mdlSankaku.gnSelectObjectIndex
            Case genumShowMode.eHyou
            Case genumShowMode.eSoukatu
                ' If column 2 of the selected row is 1, the first row from 1 whose column 2 is 3
                ' is chosen instead. For example, with index 4 and rows 1 to 3 holding 2, 3 and 1,
                ' row 2 is selected; if no row holds 3, the current row stays as it is.
                If MdlLand.ThatsNullInt(gridSoukatu(mdlSankaku.gnSelectObjectIndex, 2)) <> 1 Then
                    gridSoukatu.Row = mdlSankaku.gnSelectObjectIndex
                Else
                    For nRow As Integer = 1 To gridSoukatu.Rows.Count - 1
                        If MdlLand.ThatsNullInt(gridSoukatu(nRow, 2)) = 3 Then
                            gridSoukatu.Row = nRow
                            Exit For
                        End If
                    Next
                End If
            Case genumShowMode.eTitle
                ' The title grid is one row behind the object index: index 3 selects row 2.
                gridTitle.Row = mdlSankaku.gnSelectObjectIndex - 1
            Case genumShowMode.eScale
            Case genumShowMode.eHoui
            Case genumShowMode.eWaku
        End Select
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Private Sub FormPreviewOperate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        ' Cleanup only runs when no earlier handler cancelled the close, so a cancelled close
        ' keeps the helpers alive; not while the main window still asks before closing (it
        ' closes this form itself on Yes).
        If Not e.Cancel AndAlso e.CloseReason <> CloseReason.MdiFormClosing Then
            ' An empty array skips the loop, because the upper bound is then -1.
            For i As Integer = 0 To clsTextBoxNumeric.Length - 1
                clsTextBoxNumeric(i) = Nothing
            Next
            gclsResizeObject.Dispose()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
End Class
