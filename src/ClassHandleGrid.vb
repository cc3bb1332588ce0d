' Hooks a C1FlexGrid passed to InitGrid and watches its PreviewKeyDown so that, when editing is
' allowed and the IME is not off, an IME key press opens the cell editor first; errors are cleared
' and ignored.
Option Strict On
Option Explicit On

Imports C1.Win.C1FlexGrid
Friend Class ClassHandleGrid
    ' グリッドの処理を行うクラス
    Private WithEvents grid As C1FlexGrid


    Public Sub InitGrid(ByRef gridTarget As C1.Win.C1FlexGrid.C1FlexGrid)
        On Error Resume Next

        ' Because grid is WithEvents, this assignment attaches the handler below.
        grid = gridTarget

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        grid = Nothing
    End Sub

#Region "grid_event"
    Private Sub grid_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles grid.PreviewKeyDown
        On Error Resume Next

        With grid
            If .AllowEditing = True Then
                If .ImeMode <> System.Windows.Forms.ImeMode.Off Then
                    ' ProcessKey means the IME took the key; skipping an open editor avoids
                    ' restarting an edit in progress.
                    If .Editor Is Nothing AndAlso e.KeyCode = Keys.ProcessKey Then
                        .StartEditing()
                    End If

                End If
            End If
        End With

        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

#End Region

End Class
