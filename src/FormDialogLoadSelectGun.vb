' Shows the entries of dicGunList in a grid with one numbered row each and lets the user pick one;
' after OK the caller reads SelectedEtcId. The caller must fill dicGunList before the form loads,
' because Load builds the rows from it. OK takes the dictionary key from the hidden column of the
' selected row. Every handler hides runtime errors with On Error Resume Next.
Imports C1.Win.C1FlexGrid

Public Class FormDialogLoadSelectGun
    '列挙
    Friend dicGunList As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Stays -1 until OK copies in the hidden EtcId of the selected row.
    ''' </summary>
    Friend SelectedEtcId As Integer = -1

    Private Sub FormDialogLoadSelectGun_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' Cutting the grid back to its header row keeps a second load from adding rows after old
        ' ones.
        GridGunList.Rows.Count = GridGunList.Rows.Fixed
        GridGunList.Cols.Count = 3

        GridGunList(0, 0) = "No."
        GridGunList(0, 1) = "EtcId"
        GridGunList(0, 2) = "図面名"

        GridGunList.Rows(0).TextAlign = TextAlignEnum.CenterCenter
        GridGunList.Cols(0).TextAlign = TextAlignEnum.RightCenter
        GridGunList.Cols(0).Width = 40
        ' The key stays hidden here and is read back by ButtonOK_Click.
        GridGunList.Cols(1).Visible = False
        GridGunList.Cols(2).TextAlign = TextAlignEnum.LeftCenter


        Dim iCnt As Integer

        If Not dicGunList Is Nothing Then
            For Each pair In dicGunList
                ' Numbering is 1-based in dictionary order, so three entries show as 1, 2 and 3.
                iCnt = iCnt + 1
                GridGunList.Rows.Count += 1
                GridGunList(GridGunList.Rows.Count - 1, 0) = iCnt.ToString
                GridGunList(GridGunList.Rows.Count - 1, 1) = pair.Key
                GridGunList(GridGunList.Rows.Count - 1, 2) = pair.Value
            Next
            ' The first data row starts selected, so OK returns an id even when the user clicks no
            ' row.
            GridGunList.Row = GridGunList.Rows.Fixed
        End If

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        On Error Resume Next

        SelectedEtcId = ThatsNullInt(GridGunList(GridGunList.Row, 1))

        Me.DialogResult = DialogResult.OK

        If Err.Number <> 0 Then Err.Clear()

    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        On Error Resume Next

        Me.DialogResult = DialogResult.Cancel

        If Err.Number <> 0 Then Err.Clear()

    End Sub

End Class
