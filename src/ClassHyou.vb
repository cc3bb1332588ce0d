''' <summary>
''' Holds a resizable array of ClassHyouDetail rows, sized through the Rows setter, and sums their
''' Total strings. Clear, which the constructor runs, sets Rows to 0 but keeps one fresh row, so
''' Item(0) still returns an object. Clone and Total both depend on the Rows setter having filled
''' every slot.
''' </summary>
Friend Class ClassHyou

#Region "変数"

    Friend HyouDetail() As ClassHyouDetail

    Private mnRows As Integer

    Private mbIsSoukatu As Boolean

#End Region

#Region "クリア"

    Friend Sub Clear()
        mnRows = 0
        ReDim HyouDetail(0)
        HyouDetail(0) = New ClassHyouDetail
    End Sub

#End Region

#Region "クローン作成"

    Friend Sub Clone(ByRef target As ClassHyou)

        ' Assigning Rows resizes the target and creates any missing rows, so each Clone call in
        ' the loop has a row to write into; IsSoukatu is not copied.
        target.Rows = mnRows

        For i As Integer = 0 To mnRows - 1
            HyouDetail(i).Clone(target.Item(i))
        Next

    End Sub

#End Region

#Region "項目取得"

    Friend Function Item(ByVal index As Integer) As ClassHyouDetail

        ' Only a negative index gives Nothing; an index past the end of the array raises
        ' IndexOutOfRangeException.
        If index < 0 Then
            Return Nothing
        End If

        Return HyouDetail(index)

    End Function

#End Region

#Region "総括表か？"

    Friend Property IsSoukatu() As Boolean
        Get
            Return mbIsSoukatu
        End Get
        Set(Val As Boolean)
            mbIsSoukatu = Val
        End Set
    End Property

#End Region

#Region "コンストラクタ"

    Public Sub New()

        Call Clear()

    End Sub

#End Region

#Region "総数プロパティ"

    Friend Property Rows() As Integer
        Get
            Return mnRows
        End Get
        Set(ByVal Val As Integer)

            mnRows = Val

            If mnRows <= 0 Then
                Call Clear()
            Else

                ' Preserve keeps existing rows when the array grows (for example, 3 to 5 keeps
                ' rows 0–2 and adds rows 3–4) and drops rows from the end when it shrinks.
                ReDim Preserve HyouDetail(mnRows - 1)

                For i As Integer = 0 To mnRows - 1
                    If HyouDetail(i) Is Nothing Then
                        HyouDetail(i) = New ClassHyouDetail
                    End If
                Next i

            End If

        End Set
    End Property
    ''' <summary>
    ''' 合計を取得する
    ''' </summary>
    Friend ReadOnly Property Total() As String
        Get
            Dim dTotal As Decimal = 0

            If mbIsSoukatu = False Then
                ' Skips the first and last rows: with Rows = 5, only rows 1 to 3 are summed, and
                ' with Rows of 2 or less the result is RoundAreaText(0).
                For i As Integer = 1 To mnRows - 2
                    dTotal += ThatsNullNum(HyouDetail(i).Total)
                Next
            Else
                For i As Integer = 1 To mnRows - 2 '総括表で控除行は控除として扱う
                    ' A Num of "控除" subtracts the row, "無視" skips it, and any other value adds it.
                    Select Case ThatsNull(HyouDetail(i).Num)
                        Case "控除"
                            dTotal -= ThatsNullNum(HyouDetail(i).Total)
                        Case "無視"
                        Case "加算"
                            dTotal += ThatsNullNum(HyouDetail(i).Total)
                        Case Else
                            dTotal += ThatsNullNum(HyouDetail(i).Total)
                    End Select
                Next
            End If
            Return RoundAreaText(dTotal)
        End Get
    End Property

#End Region

End Class
