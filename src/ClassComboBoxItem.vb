''' <summary>
''' Pairs a display string with an integer. ToString returns Name, so a combo box that shows items
''' by ToString displays the name while ItemData carries the number; the parameterless constructor
''' leaves the name empty and ItemData at 0.
''' </summary>
Public Class ClassComboBoxItem
#Region "変数"
    Private msName As String
    Private mnItemData As Integer
#End Region

#Region "コンストラクタ"
    Public Sub New()
        msName = ""
    End Sub

    Public Sub New(sName As String, nItemData As Integer)
        msName = sName
        mnItemData = nItemData
    End Sub
#End Region

#Region "名称"
    Public Property Name() As String
        Get
            Return msName
        End Get
        Set(value As String)
            msName = value
        End Set
    End Property

    Public Property ItemData() As Integer
        Get
            Return mnItemData
        End Get
        Set(value As Integer)
            mnItemData = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return msName
    End Function
#End Region
End Class
