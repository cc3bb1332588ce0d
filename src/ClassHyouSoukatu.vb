' Keeps a resizable list of summary rows, each holding four strings (a kind mark, a name, an area
' total and an outline) that raise TextChanged with a change code when set to a different value.
' Rows grows or shrinks the list and creates the new row objects, Item hands rows out by index,
' and Total adds up every row's area text each time it is read. Rows reach the container only
' through the WithEvents field Hyou, which Clear and the Rows setter reassign to each row they
' create.
Imports System.Data.SQLite

''' <summary>
''' 総括表の情報を扱うクラス
''' </summary>
Public Class ClassHyouSoukatu
    ''' <summary>
    ''' WithEvents handles events only from the object currently in this field, which is the last
    ''' row created or slot 0 after Clear, so edits to other rows raise nothing here.
    ''' </summary>
    Private WithEvents Hyou As ClassHyouSoukatuDetail
    Private HyouTexts() As ClassHyouSoukatuDetail

    Private mnRows As Integer
    Private mcTotal As Decimal

    ''' <summary>
    ''' 初期化する
    ''' </summary>
    Friend Sub Clear()
        mnRows = 0
        ' Item(0) is valid right after construction even though Rows reports 0.
        ReDim HyouTexts(0)
        Hyou = New ClassHyouSoukatuDetail
        HyouTexts(0) = Hyou
    End Sub

    ''' <summary>
    ''' クラスの複写処理
    ''' </summary>
    ''' <param name="target">複写先のインスタンス</param>
    Friend Sub Clone(ByRef target As ClassHyouSoukatu)
        ' Setting Rows first sizes the target and creates its missing rows so that target.Item(i)
        ' exists; each row then copies itself through the target's setters, which raise
        ' TextChanged for every field that differs.
        target.Rows = mnRows
        For i = 0 To mnRows - 1
            Me.HyouTexts(i).Clone(target.Item(i))
        Next
    End Sub

    ''' <summary>
    ''' ClassHyouSoukatuDetailのインスタンスを返す
    ''' </summary>
    ''' <param name="index">行番号</param>
    ''' <returns>index番目のインスタンス</returns>
    Friend Function Item(ByVal index As Integer) As ClassHyouSoukatuDetail
        Return HyouTexts(index)
    End Function

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        Clear()
    End Sub

    ''' <summary>行数を返す</summary>
    Friend Property Rows As Integer
        Get
            Return mnRows
        End Get
        Set(value As Integer)
            Dim nRowOld As Integer = mnRows
            mnRows = value
            ' ReDim Preserve keeps existing rows and drops those past the new count; a value of 0
            ' leaves an empty array, so slot 0 is Nothing and the next growth creates from index
            ' 0.
            ReDim Preserve HyouTexts(mnRows - 1)
            If mnRows > nRowOld Then
                ' Slot 0 may already hold the instance made by Clear, so growth from 0 keeps it
                ' and starts creating at index 1.
                If nRowOld = 0 AndAlso HyouTexts(0) IsNot Nothing Then nRowOld = 1
                ' After Clear, Rows = 3 keeps slot 0 and creates rows 1 and 2.
                For i = nRowOld To mnRows - 1
                    Hyou = New ClassHyouSoukatuDetail
                    HyouTexts(i) = Hyou
                Next
            End If
        End Set
    End Property

    ''' <summary>合計を返す</summary>
    Friend ReadOnly Property Total As String
        Get
            Dim sum As Decimal
            For i = 0 To mnRows - 1
                ' Each row's Total string goes through ThatsNullNum and is summed as Decimal, then
                ' formatted by RoundAreaText.
                sum += ThatsNullNum(HyouTexts(i).Total)
            Next
            Return RoundAreaText(sum)
        End Get
    End Property

    ''' <summary>
    ''' ハイライトが替わった場合にセットする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <param name="nKind">変わったのが何かを知らせる　0:種類が変わった 1:名称が変わった 2:面積が変わった</param>
    Private Sub HyouText_TextChanged(sender As Object, e As EventArgs, nKind As Integer) Handles Hyou.TextChanged
        ' Only kind (0) and area (2) changes reach SumTotal; name (1) and outline (3) changes are
        ' ignored.
        Select Case nKind
            Case 0, 2
                SumTotal()
        End Select
    End Sub

    ''' <summary>
    ''' 足しこんで合計にする
    ''' </summary>
    Private Sub SumTotal()
    End Sub

End Class

''' <summary>
''' 総括表に出力する状態
''' </summary>
Friend Class ClassHyouSoukatuDetail

    Private msKind As String = ""
    Private msName As String = ""
    Private msTotal As String = ""
    Private msOutline As String = ""

    ''' <summary>
    ''' クラスの複写を行う
    ''' </summary>
    ''' <param name="target">複写先のインスタンス</param>
    Friend Sub Clone(ByRef target As ClassHyouSoukatuDetail)
        target.Kind = Me.Kind
        target.Name = Me.Name
        target.Total = Me.Total
        target.Outline = Me.Outline
    End Sub

    ''' <summary>三角か空白かどうか</summary>
    Friend Property Kind As String
        Get
            Return msKind
        End Get
        Set(value As String)
            ' The incoming value is passed through ThatsNull before comparing, so a value whose
            ' ThatsNull form equals the stored text raises no event; the other properties follow
            ' the same pattern with their own change code.
            If msKind <> ThatsNull(value) Then
                msKind = ThatsNull(value)
                RaiseEvent TextChanged(Me, New EventArgs, 0) '三角か空白かどうかが変わった
            End If
        End Set
    End Property

    ''' <summary>名称</summary>
    Friend Property Name As String
        Get
            Return msName
        End Get
        Set(value As String)
            If msName <> ThatsNull(value) Then
                msName = ThatsNull(value)
                RaiseEvent TextChanged(Me, New EventArgs, 1) '名称が変わった
            End If
        End Set
    End Property

    ''' <summary>面積</summary>
    Friend Property Total As String
        Get
            Return msTotal
        End Get
        Set(value As String)
            If msTotal <> ThatsNull(value) Then
                msTotal = ThatsNull(value)
                RaiseEvent TextChanged(Me, New EventArgs, 2) '面積が変わった
            End If
        End Set
    End Property

    ''' <summary>囲い込み線分</summary>
    Friend Property Outline As String
        Get
            Return msOutline
        End Get
        Set(value As String)
            If msOutline <> ThatsNull(value) Then
                msOutline = ThatsNull(value)
                RaiseEvent TextChanged(Me, New EventArgs, 3) '囲い込み線分が変わった
            End If
        End Set
    End Property

    ''' <summary>
    ''' 総括表を更新した場合に通知する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <param name="nKind">変わったのが何かを知らせる　0:種類が「三」「空白」が変わった 1:名称が変わった 2:面積が変わった</param>
    Public Event TextChanged(sender As Object, e As EventArgs, nKind As Integer)

End Class
