' Stand-in for ComponentOne's C1Pdf, written for this project (part of the PDFsharp hand-on): serves
' the IPA TrueType fonts to PDFsharp. A family name containing 明朝, Mincho or Serif gets IPAMincho
' (ipam.ttf), any other name IPAGothic (ipag.ttf); bold and italic are simulated.
Imports System.IO
Imports PdfSharp.Fonts

Namespace C1.C1Pdf

    Friend NotInheritable Class IpaFontResolver
        Implements IFontResolver

        Private Const GothicFile As String = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf"
        Private Const MinchoFile As String = "/usr/share/fonts/opentype/ipafont-mincho/ipam.ttf"

        Private Shared ReadOnly Gate As New Object()
        Private Shared ReadOnly Cache As New Dictionary(Of String, Byte())

        ''' <summary>Registers the resolver once per process, unless the application already set one.</summary>
        Friend Shared Sub Install()
            SyncLock Gate
                If GlobalFontSettings.FontResolver Is Nothing Then
                    GlobalFontSettings.FontResolver = New IpaFontResolver()
                End If
            End SyncLock
        End Sub

        Friend Shared Function IsMincho(name As String) As Boolean
            If String.IsNullOrEmpty(name) Then Return False
            Return name.Contains("明朝") OrElse
                name.IndexOf("Mincho", StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                name.IndexOf("Serif", StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo _
            Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(IsMincho(familyName), MinchoFile, GothicFile), isBold, isItalic)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            SyncLock Gate
                Dim data As Byte() = Nothing
                If Not Cache.TryGetValue(faceName, data) Then
                    data = File.ReadAllBytes(faceName)
                    Cache(faceName) = data
                End If
                Return data
            End SyncLock
        End Function

    End Class

End Namespace
