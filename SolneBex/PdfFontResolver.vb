Imports System.IO
Imports PdfSharp.Fonts

''' <summary>
''' Gives PDFsharp the faces of Liberation Mono (Debian package fonts-liberation, metric-compatible
''' with Courier New) for every family the report asks for, as the platform here resolves none.
''' </summary>
Public Class PdfFontResolver
    Implements IFontResolver

    Private Const FontFolder As String = "/usr/share/fonts/truetype/liberation/"

    Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Dim style As String = If(bold, "Bold", "") & If(italic, "Italic", "")
        Return New FontResolverInfo("LiberationMono-" & If(style = "", "Regular", style))
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        Return File.ReadAllBytes(FontFolder & faceName & ".ttf")
    End Function
End Class
