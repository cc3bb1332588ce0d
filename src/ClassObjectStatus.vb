''' <summary>
''' Holds one object's display and table attributes as plain fields. New sets nothing, so the string
''' fields stay Nothing until Clear runs. Clear resets every field to zero, False or "", except
''' FontName, which comes from gsInitFontName, and FontSize, which becomes 9. Clone copies every
''' field onto a target the caller has already created rather than returning a new instance. In the
''' Excel export, Retusu is read as a table's column count and Sonota as a drawing's title.
''' </summary>
Public Class ClassObjectStatus
    Friend Angle As Integer '角度
    Friend FontBold As Boolean
    Friend FontColor As Integer
    Friend FontItalic As Boolean
    Friend FontName As String '文字フォント
    Friend FontSize As Single '文字の大きさ
    Friend FontStrikethrough As Boolean
    Friend FontUnderline As Boolean
    Friend Retusu As Integer '列数
    Friend Menseki As Decimal '面積
    Friend FromNum As Integer '請求項番号
    Friend Sonota As String '名前
    Friend IroOuter As Integer '外枠の色
    Friend IroInner As Integer '内側の色
    Friend IroStyle As Integer '表現方式
    Friend X As Single '角度を考慮していないX座標微増値
    Friend Y As Single '角度を考慮していないY座標微増値
    Friend HyoujiSettei As Integer
    Friend Tekiyo As String 'コメント

    Public Sub New()

    End Sub

    Friend Sub Clear()
        Me.Angle = 0
        Me.FontBold = False
        Me.FontColor = 0
        Me.FontItalic = False
        Me.FontName = gsInitFontName
        Me.FontSize = 9.0!
        Me.FontStrikethrough = False
        Me.FontUnderline = False
        Me.Retusu = 0
        Me.Menseki = 0D
        Me.FromNum = 0
        Me.Sonota = ""
        Me.IroOuter = 0
        Me.IroInner = 0
        Me.IroStyle = 0
        Me.X = 0!
        Me.Y = 0!
        Me.HyoujiSettei = 0
        Me.Tekiyo = ""
    End Sub

    Friend Sub Clone(ByRef target As ClassObjectStatus)

        target.Angle = Me.Angle
        target.FontBold = Me.FontBold
        target.FontColor = Me.FontColor
        target.FontItalic = Me.FontItalic
        target.FontName = Me.FontName
        target.FontSize = Me.FontSize
        target.FontStrikethrough = Me.FontStrikethrough
        target.FontUnderline = Me.FontUnderline
        target.Retusu = Me.Retusu
        target.Menseki = Me.Menseki
        target.FromNum = Me.FromNum
        target.Sonota = Me.Sonota
        target.IroOuter = Me.IroOuter
        target.IroInner = Me.IroInner
        target.IroStyle = Me.IroStyle
        target.X = Me.X
        target.Y = Me.Y
        target.HyoujiSettei = Me.HyoujiSettei
        target.Tekiyo = Me.Tekiyo

    End Sub
End Class
