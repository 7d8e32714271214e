' Stand-in for Spire.Pdf (document side): only the HTML to PDF conversion FatEl uses to preview
' a grid. The HTML is laid out on pages by HtmlRenderer.PdfSharp and saved by PDFsharp.
Imports System.Drawing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports TheArtOfDev.HtmlRenderer.PdfSharp

Namespace Global.Spire.Pdf

    Public Enum FileFormat
        PDF
    End Enum

    ''' <summary>Page sizes in points (1/72 inch).</summary>
    Public Class PdfPageSize
        Public Shared ReadOnly A4 As New SizeF(595.0F, 842.0F)
    End Class

    Public Class PdfPageSettings
        Public Property Size As SizeF = PdfPageSize.A4
    End Class

    Public Class PdfDocument
        Private _Doc As PdfSharp.Pdf.PdfDocument

        Shared Sub New()
            ' PDFsharp reads font files through gdi32 by default, which Mono lacks.
            If Environment.OSVersion.Platform = PlatformID.Unix AndAlso GlobalFontSettings.FontResolver Is Nothing Then
                GlobalFontSettings.FontResolver = New FontConfigResolver()
            End If
        End Sub

        ''' <summary>Lays the HTML out on pages of the given size; a long table flows onto further pages.
        ''' HTML wider than the page is fitted to its width, as Spire does: the page keeps its shape and grows
        ''' in points, so a viewer or printer shows it scaled down. The Boolean and the layout format change nothing here.</summary>
        Public Sub LoadFromHTML(html As String, flag As Boolean, settings As PdfPageSettings, format As HtmlConverter.PdfHtmlLayoutFormat)
            Dim config As New PdfGenerateConfig()
            ' Keeps each table row whole on one page.
            Dim css = PdfGenerator.ParseStyleSheet("tr, td { page-break-inside: avoid }", True)
            Dim scale As Double = 1
            Using container As New HtmlContainer()
                container.MaxSize = New XSize(settings.Size.Width - 40, 0)
                container.SetHtml(html, css)
                Using measure As XGraphics = XGraphics.CreateMeasureContext(New XSize(settings.Size.Width, settings.Size.Height), XGraphicsUnit.Point, XPageDirection.Downwards)
                    container.PerformLayout(measure)
                End Using
                scale = Math.Max(1, container.ActualSize.Width / (settings.Size.Width - 40))
            End Using
            config.ManualPageSize = New XSize(settings.Size.Width * scale, settings.Size.Height * scale)
            config.SetMargins(20)
            _Doc = PdfGenerator.GeneratePdf(html, config, css, Nothing, Nothing)
        End Sub

        ''' <summary>Writes the PDF at the stream's current position and leaves the stream open there.</summary>
        Public Sub SaveToStream(stream As Stream, format As FileFormat)
            _Doc.Save(stream, False)
        End Sub
    End Class

    ''' <summary>Finds a TrueType file for a font family with fontconfig (PDFsharp 1.50 embeds TrueType only).</summary>
    Friend Class FontConfigResolver
        Implements IFontResolver

        Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim pattern As String = familyName & If(isBold, ":bold", "") & If(isItalic, ":italic", "") & ":fontformat=TrueType"
            Dim psi As New ProcessStartInfo("fc-match", "-f ""%{file}|%{weight}|%{slant}"" """ & pattern & """")
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            Dim parts() As String
            Using p As Process = Process.Start(psi)
                parts = p.StandardOutput.ReadToEnd().Split("|"c)
                p.WaitForExit()
            End Using
            ' fontconfig weight 200 is bold and slant 0 upright; a style the file lacks is simulated.
            Return New FontResolverInfo(parts(0), isBold AndAlso Val(parts(1)) < 200, isItalic AndAlso Val(parts(2)) = 0)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes(faceName)
        End Function
    End Class

End Namespace

Namespace Global.Spire.Pdf.HtmlConverter

    Public Class PdfHtmlLayoutFormat
        Public Property IsWaiting As Boolean
    End Class

End Namespace
