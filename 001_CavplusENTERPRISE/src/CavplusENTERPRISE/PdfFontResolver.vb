Imports System.IO
Imports PdfSharp.Fonts

Namespace CavplusENTERPRISE

' PDFsharp 6 finds no fonts on Linux: "Arial" and "Arial Narrow" come from Debian's fonts-liberation files.
Public Class PdfFontResolver
    Implements IFontResolver

    ''' <summary>
    ''' Folder that GetFont reads from; the trailing slash matters because face names are appended
    ''' directly.
    ''' </summary>
    Private Const FontFolder As String = "/usr/share/fonts/truetype/liberation/"

    ''' <summary>
    ''' Leaves any resolver already installed in place, so repeated calls change nothing.
    ''' </summary>
    Public Shared Sub Register()
        If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New PdfFontResolver()
    End Sub

    Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        ' Every family except Arial Narrow, in any letter case, falls back to LiberationSans.
        Dim face As String = If(String.Equals(familyName, "Arial Narrow", StringComparison.OrdinalIgnoreCase), "LiberationSansNarrow", "LiberationSans")
        Dim style As String = If(isBold, If(isItalic, "BoldItalic", "Bold"), If(isItalic, "Italic", "Regular"))
        ' Example: bold italic Arial Narrow gives "LiberationSansNarrow-BoldItalic", which GetFont
        ' receives as its face name.
        Return New FontResolverInfo(face & "-" & style)
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        ' A face with no matching .ttf file makes ReadAllBytes throw.
        Return File.ReadAllBytes(FontFolder & faceName & ".ttf")
    End Function

End Class

End Namespace
