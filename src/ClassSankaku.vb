' Stores a set of Decimal values, text fields and twenty-eight Single values; InitData resets all
' of them and Clone copies all of them into another instance. The Singles come in seven groups of
' four (SLX, SLY, SMX, SMY, SLA, SLL and SLT, with suffixes 0–3). Indexed properties read and
' write them by mapping index 0–3 to the matching field, and SLX is the default property. No
' constructor calls InitData, so the string fields stay Nothing until it runs. Option Strict Off
' allows implicit narrowing conversions and late binding anywhere in this file.
Option Strict Off
Option Explicit On 

Public Class ClassSankaku

#Region ""


    ''' <summary>
    ''' Six Decimal values held as the pairs x1/y1 to x3/y3; this class never computes with them, it
    ''' only resets and copies them.
    ''' </summary>
    Friend x1 As Decimal
    Friend x2 As Decimal
    Friend x3 As Decimal
    Friend y1 As Decimal
    Friend y2 As Decimal
    Friend y3 As Decimal

    Friend Zure1 As Decimal
    Friend Zure2 As Decimal
    Friend Comment0 As String
    Friend Comment1 As String
    Friend Comment2 As String
    ''' <summary>
    ''' Bangou0 to Bangou4 are the only strings that can be reached by number, through
    ''' GetBangouText.
    ''' </summary>
    Friend Bangou0 As String
    Friend Bangou1 As String
    Friend Bangou2 As String
    Friend Bangou3 As String
    Friend Bangou4 As String
    Friend MotoHen As Integer
    Friend HyoujiSettei As Integer

    Friend Aka As Decimal
    Friend Akak As Decimal
    Friend Ao As Decimal
    Friend Aok As Decimal
    Friend AkaAo As Decimal


    ''' <summary>
    ''' Each four-field Single group from here on backs the indexed property with the same prefix;
    ''' adding a fifth field needs a new Case in that property, plus lines in InitData and in Clone.
    ''' </summary>
    Friend SLX0 As Single
    Friend SLX1 As Single
    Friend SLX2 As Single
    Friend SLX3 As Single
    Friend SLY0 As Single
    Friend SLY1 As Single
    Friend SLY2 As Single
    Friend SLY3 As Single

    Friend SMX0 As Single
    Friend SMX1 As Single
    Friend SMX2 As Single
    Friend SMX3 As Single
    Friend SMY0 As Single
    Friend SMY1 As Single
    Friend SMY2 As Single
    Friend SMY3 As Single

    Friend SLA0 As Single
    Friend SLA1 As Single
    Friend SLA2 As Single
    Friend SLA3 As Single
    Friend SLL0 As Single
    Friend SLL1 As Single
    Friend SLL2 As Single
    Friend SLL3 As Single
    Friend SLT0 As Single
    Friend SLT1 As Single
    Friend SLT2 As Single
    Friend SLT3 As Single
#End Region

#Region "データの初期化"

    ''' <summary>
    ''' Resets every field: Decimals and Singles to 0, strings to empty and integers to 0. Call it
    ''' after creating an instance if the strings must not be Nothing, because GetBangouText returns
    ''' the field unchanged.
    ''' </summary>
    Friend Sub InitData()

        ' Assigning Nothing to a Decimal gives its default value, 0, not a null.
        x1 = Nothing
        x2 = Nothing
        x3 = Nothing
        y1 = Nothing
        y2 = Nothing
        y3 = Nothing

        Zure1 = Nothing
        Zure2 = Nothing
        Comment0 = ""
        Comment1 = ""
        Comment2 = ""
        Bangou0 = ""
        Bangou1 = ""
        Bangou2 = ""
        Bangou3 = ""
        Bangou4 = ""
        MotoHen = 0
        HyoujiSettei = 0

        Aka = Nothing
        Akak = Nothing
        Ao = Nothing
        Aok = Nothing
        AkaAo = Nothing

        SLX0 = 0
        SLX1 = 0
        SLX2 = 0
        SLX3 = 0
        SLY0 = 0
        SLY1 = 0
        SLY2 = 0
        SLY3 = 0
        SMX0 = 0
        SMX1 = 0
        SMX2 = 0
        SMX3 = 0
        SMY0 = 0
        SMY1 = 0
        SMY2 = 0
        SMY3 = 0
        SLA0 = 0
        SLA1 = 0
        SLA2 = 0
        SLA3 = 0
        SLL0 = 0
        SLL1 = 0
        SLL2 = 0
        SLL3 = 0
        SLT0 = 0
        SLT1 = 0
        SLT2 = 0
        SLT3 = 0

    End Sub

#End Region

#Region "クローン作成"

    ''' <summary>
    ''' The target must already exist, because the method never assigns target itself. InitData runs
    ''' first and then every field is overwritten, so the target ends up as an exact field-by-field
    ''' copy; any new field must be added here too, or the target keeps the value InitData set.
    ''' </summary>
    Friend Sub Clone(ByRef target As ClassSankaku)

        ' 配列番号の初期化
        target.InitData()

        ' コピー
        target.x1 = Me.x1
        target.x2 = Me.x2
        target.x3 = Me.x3
        target.y1 = Me.y1
        target.y2 = Me.y2
        target.y3 = Me.y3

        target.Zure1 = Me.Zure1
        target.Zure2 = Me.Zure2
        target.Comment0 = Me.Comment0
        target.Comment1 = Me.Comment1
        target.Comment2 = Me.Comment2
        target.Bangou0 = Me.Bangou0
        target.Bangou1 = Me.Bangou1
        target.Bangou2 = Me.Bangou2
        target.Bangou3 = Me.Bangou3
        target.Bangou4 = Me.Bangou4
        target.MotoHen = Me.MotoHen
        target.HyoujiSettei = Me.HyoujiSettei
        target.Aka = Me.Aka
        target.Akak = Me.Akak
        target.Ao = Me.Ao
        target.Aok = Me.Aok
        target.AkaAo = Me.AkaAo
        target.SLX0 = Me.SLX0
        target.SLX1 = Me.SLX1
        target.SLX2 = Me.SLX2
        target.SLX3 = Me.SLX3
        target.SLY0 = Me.SLY0
        target.SLY1 = Me.SLY1
        target.SLY2 = Me.SLY2
        target.SLY3 = Me.SLY3
        target.SMX0 = Me.SMX0
        target.SMX1 = Me.SMX1
        target.SMX2 = Me.SMX2
        target.SMX3 = Me.SMX3
        target.SMY0 = Me.SMY0
        target.SMY1 = Me.SMY1
        target.SMY2 = Me.SMY2
        target.SMY3 = Me.SMY3
        target.SLA0 = Me.SLA0
        target.SLA1 = Me.SLA1
        target.SLA2 = Me.SLA2
        target.SLA3 = Me.SLA3
        target.SLL0 = Me.SLL0
        target.SLL1 = Me.SLL1
        target.SLL2 = Me.SLL2
        target.SLL3 = Me.SLL3
        target.SLT0 = Me.SLT0
        target.SLT1 = Me.SLT1
        target.SLT2 = Me.SLT2
        target.SLT3 = Me.SLT3
    End Sub

#End Region

#Region "図面左下コメントを取得する"

    ''' <summary>
    ''' Maps index 0–4 to Bangou0–Bangou4; any other index, such as -1 or 5, gives an empty string.
    ''' For 0–4 the result is Nothing if InitData has never run.
    ''' </summary>
    Friend Function GetBangouText(ByVal index As Integer) As String
        Dim sBuf As String

        Select Case index
            Case 0
                sBuf = Bangou0
            Case 1
                sBuf = Bangou1
            Case 2
                sBuf = Bangou2
            Case 3
                sBuf = Bangou3
            Case 4
                sBuf = Bangou4
            Case Else
                sBuf = ""
        End Select

        GetBangouText = sBuf
    End Function

#End Region

#Region "測量座標取得"

    ''' <summary>
    ''' Because this property is Default, obj(2) means obj.SLX(2) and reads SLX2. An index outside
    ''' 0–3 matches no Case, so the getter returns 0 and the setter changes nothing, with no
    ''' exception.
    ''' </summary>
    Default Friend Property SLX(ByVal index As Integer) As Single
        Get
            Dim sValue As Single

            Select Case index
                Case 0
                    sValue = SLX0
                Case 1
                    sValue = SLX1
                Case 2
                    sValue = SLX2
                Case 3
                    sValue = SLX3
            End Select

            ' Assigning to the property name inside its own getter sets the return value; it does
            ' not call the setter.
            SLX = sValue
        End Get
        Set(value As Single)
            Dim sValue As Single
            sValue = value

            ' A write goes only to the field picked by index; for example, obj(3) = 1.5 sets SLX3
            ' and nothing else.
            Select Case index
                Case 0
                    SLX0 = sValue
                Case 1
                    SLX1 = sValue
                Case 2
                    SLX2 = sValue
                Case 3
                    SLX3 = sValue
            End Select


        End Set
    End Property

    ''' <summary>
    ''' Uses the same index mapping as SLX but is not the default property, so it must be called by
    ''' name, as in obj.SLY(1).
    ''' </summary>
    Friend Property SLY(ByVal index As Integer) As Single
        Get
            Dim sValue As Single

            Select Case index
                Case 0
                    sValue = SLY0
                Case 1
                    sValue = SLY1
                Case 2
                    sValue = SLY2
                Case 3
                    sValue = SLY3
            End Select

            SLY = sValue
        End Get
        Set(sValue As Single)

            Select Case index
                Case 0
                    SLY0 = sValue
                Case 1
                    SLY1 = sValue
                Case 2
                    SLY2 = sValue
                Case 3
                    SLY3 = sValue
            End Select
        End Set
    End Property
#End Region

#Region "測量座標取得"

    ''' <summary>
    ''' Mirrors the SLX and SLY mapping for the SMX0–SMX3 fields; an index outside 0–3 reads 0 and
    ''' the write is ignored.
    ''' </summary>
    Friend Property SMX(ByVal index As Integer) As Single
        Get
            Dim sValue As Single

            Select Case index
                Case 0
                    sValue = SMX0
                Case 1
                    sValue = SMX1
                Case 2
                    sValue = SMX2
                Case 3
                    sValue = SMX3
            End Select

            SMX = sValue
        End Get
        Set(sValue As Single)

            Select Case index
                Case 0
                    SMX0 = sValue
                Case 1
                    SMX1 = sValue
                Case 2
                    SMX2 = sValue
                Case 3
                    SMX3 = sValue
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Same pattern over SMY0–SMY3; Clone and InitData set these fields directly rather than
    ''' through this property.
    ''' </summary>
    Friend Property SMY(ByVal index As Integer) As Single
        Get
            Dim sValue As Single

            Select Case index
                Case 0
                    sValue = SMY0
                Case 1
                    sValue = SMY1
                Case 2
                    sValue = SMY2
                Case 3
                    sValue = SMY3
            End Select

            SMY = sValue
        End Get
        Set(sValue As Single)

            Select Case index
                Case 0
                    SMY0 = sValue
                Case 1
                    SMY1 = sValue
                Case 2
                    SMY2 = sValue
                Case 3
                    SMY3 = sValue
            End Select

        End Set
    End Property

#End Region

#Region "測量方向角取得"

    ''' <summary>
    ''' Index 0–3 selects SLA0–SLA3; a get with any other index returns the Single default of 0,
    ''' which looks the same as a stored 0.
    ''' </summary>
    Friend Property SLA(ByVal index As Integer) As Single
        Get
            Dim sValue As Single
            Select Case index
                Case 0
                    sValue = SLA0
                Case 1
                    sValue = SLA1
                Case 2
                    sValue = SLA2
                Case 3
                    sValue = SLA3
            End Select

            SLA = sValue

        End Get
        Set(sValue As Single)

            Select Case index
                Case 0
                    SLA0 = sValue
                Case 1
                    SLA1 = sValue
                Case 2
                    SLA2 = sValue
                Case 3
                    SLA3 = sValue
            End Select
        End Set
    End Property
#End Region

#Region "測量距離取得"

    ''' <summary>
    ''' Works like SLA over SLL0–SLL3, including the silent 0 for an unknown index.
    ''' </summary>
    Friend Property SLL(ByVal index As Integer) As Single
        Get
            Dim sValue As Single
            Select Case index
                Case 0
                    sValue = SLL0
                Case 1
                    sValue = SLL1
                Case 2
                    sValue = SLL2
                Case 3
                    sValue = SLL3
            End Select

            SLL = sValue
        End Get
        Set(sValue As Single)

            Select Case index
                Case 0
                    SLL0 = sValue
                Case 1
                    SLL1 = sValue
                Case 2
                    SLL2 = sValue
                Case 3
                    SLL3 = sValue
            End Select

        End Set
    End Property

#End Region

#Region "測量点取得"

    ''' <summary>
    ''' Last of the indexed accessors, over SLT0–SLT3; the values are Single, so Decimal data
    ''' assigned here is narrowed, which Option Strict Off allows without a cast.
    ''' </summary>
    Friend Property SLT(ByVal index As Integer) As Single
        Get
            Dim sValue As Single
            Select Case index
                Case 0
                    sValue = SLT0
                Case 1
                    sValue = SLT1
                Case 2
                    sValue = SLT2
                Case 3
                    sValue = SLT3
            End Select

            SLT = sValue
        End Get
        Set(sValue As Single)
            Select Case index
                Case 0
                    SLT0 = sValue
                Case 1
                    SLT1 = sValue
                Case 2
                    SLT2 = sValue
                Case 3
                    SLT3 = sValue
            End Select
        End Set
    End Property

#End Region


End Class
