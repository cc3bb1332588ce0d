''' <summary>
''' Wraps an index into the shared sankakuCount array, starting at 2. Add and Delete move that
''' counter, Count reads it, and Item reads Sankaku at the counter plus an offset; a counter of 5
''' and index 1 give Sankaku(6).
''' </summary>
Public Class ClassSankakuPicker
    Private mnCounts As Integer
    Private mnCurrent As Integer

    Public Sub New()
        mnCurrent = 2      '三角を取得する

    End Sub

    Private Property CurrentIndex() As Integer     'index
        Set(ByVal value As Integer)
            mnCurrent = value
        End Set
        Get
            Return mnCurrent
        End Get
    End Property

    Private Sub Add()
        sankakuCount(mnCurrent) += 1
    End Sub

    Private Function Count() As Integer
        Return sankakuCount(mnCurrent)
    End Function

    Private Sub Delete()
        sankakuCount(mnCurrent) -= 1
    End Sub

    Private Function Item(index As Integer) As ClassSankaku
        Return Sankaku(sankakuCount(mnCurrent) + index)
    End Function
End Class
