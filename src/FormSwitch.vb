''' <summary>
''' Radio-button toolbar, shown as a child of frmMain, that switches between the input form and the
''' preview form. A handler acts only when its button becomes checked and geShowForm names the other
''' form. With no triangles counted, it shows a message and rechecks the other button. Otherwise the
''' visible form performs the switch, and an undo entry records it. SetCheckButton lets other code
''' move the check.
''' </summary>
Public Class FormSwitch

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = frmMain
    End Sub

    Private Sub radioSwitchPreview_CheckedChanged(sender As Object, e As EventArgs) Handles radioSwitchPreview.CheckedChanged


        ' Errors fall through to the next statement and are cleared at the end, so no error
        ' reaches the caller.
        On Error Resume Next

        If radioSwitchPreview.Checked Then
            If geShowForm <> genumTargetForm.ePreview Then
                If sankakuCount Is Nothing Then
                    Exit Sub
                End If
                If sankakuCount(enumSankakuCountParts.eTotalCount) < 1 Then
                    MsgBox("三角形を作成もしくは読込してください。", , gsMessageboxTitle)
                    ' Setting geShowForm first makes the input handler, raised by the next line,
                    ' see no change and skip, so the two handlers don't bounce.
                    geShowForm = genumTargetForm.eInput
                    Me.radioSwitchInput.Checked = True
                    Exit Sub
                End If

                If Not frmMake Is Nothing Then
                    frmMake.ShowPreviewForm()
                    clsUndo.MakeUndoDataChangeForm()
                End If
            End If
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Private Sub radioSwitchInput_CheckedChanged(sender As Object, e As EventArgs) Handles radioSwitchInput.CheckedChanged
        On Error Resume Next

        If radioSwitchInput.Checked Then
            If geShowForm <> genumTargetForm.eInput Then
                If sankakuCount Is Nothing Then
                    Exit Sub
                End If
                If sankakuCount(enumSankakuCountParts.eTotalCount) < 1 Then
                    MsgBox("三角形を作成もしくは読込してください。", , gsMessageboxTitle)
                    ' This is the same guard as in the preview handler, mirrored.
                    geShowForm = genumTargetForm.ePreview
                    Me.radioSwitchPreview.Checked = True
                    Exit Sub
                End If

                If Not frmPreview Is Nothing Then
                    frmPreview.ShowMakeForm()
                    clsUndo.MakeUndoDataChangeForm()
                End If
            End If
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Checking a button raises its handler. When geShowForm already equals the target, that
    ''' handler does nothing, so only the buttons change.
    ''' </summary>
    Friend Sub SetCheckButton(eTargetForm As genumTargetForm)
        On Error Resume Next

        Select Case eTargetForm
            Case genumTargetForm.eInput
                Me.radioSwitchInput.Checked = True
            Case genumTargetForm.ePreview
                Me.radioSwitchPreview.Checked = True
        End Select
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
End Class
