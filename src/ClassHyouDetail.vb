''' <summary>
''' Holds one row of six strings; Clone writes every field into an existing target, so the target
''' must not be Nothing.
''' </summary>
Friend Class ClassHyouDetail

#Region "変数"
    Friend Num As String
    Friend A As String
    Friend B As String
    Friend C As String
    Friend Total As String
    Friend Outline As String
#End Region

    Friend Sub Clone(ByRef target As ClassHyouDetail)
        target.Num = Me.Num
        target.A = Me.A
        target.B = Me.B
        target.C = Me.C
        target.Total = Me.Total
        target.Outline = Outline
    End Sub
End Class
