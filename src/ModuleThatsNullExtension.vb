Option Strict Off
Option Explicit On

Imports System.Runtime.CompilerServices

Namespace ThatsNullExtension
    ''' <summary>
    ''' ClassUndo は MdlLand の ThatsNull / ThatsNullNum / ThatsNullInt を拡張メソッドの形で呼ぶ。
    ''' ほかのクラスの呼び出しが Me に結び付かないよう、ClassUndo だけが Imports する名前空間に置く。
    ''' </summary>
    Friend Module ModuleThatsNullExtension
        ''' <summary>
        ''' As an extension method it also runs on a String that is Nothing: s.ThatsNull() passes
        ''' Nothing on to MdlLand instead of throwing a NullReferenceException.
        ''' </summary>
        <Extension> Friend Function ThatsNull(vValue As String) As String
            Return MdlLand.ThatsNull(vValue)
        End Function
        ''' <summary>
        ''' The Structure constraint lets any value type, such as Decimal or Date, use the same call
        ''' as a String. Nullable types do not meet this constraint, and reference types other than
        ''' String match neither overload.
        ''' </summary>
        <Extension> Friend Function ThatsNull(Of T As Structure)(vValue As T) As String
            Return MdlLand.ThatsNull(vValue)
        End Function
        <Extension> Friend Function ThatsNullNum(vValue As String) As Decimal
            Return MdlLand.ThatsNullNum(vValue)
        End Function
        <Extension> Friend Function ThatsNullNum(Of T As Structure)(vValue As T) As Decimal
            Return MdlLand.ThatsNullNum(vValue)
        End Function
        <Extension> Friend Function ThatsNullInt(vValue As String) As Integer
            Return MdlLand.ThatsNullInt(vValue)
        End Function
        <Extension> Friend Function ThatsNullInt(Of T As Structure)(vValue As T) As Integer
            Return MdlLand.ThatsNullInt(vValue)
        End Function
    End Module
End Namespace
