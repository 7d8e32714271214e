' Stand-in for Spire.PdfViewer.Forms: a WinForms control that reads a PDF with PdfPig and shows
' the current page as a white sheet with its words at their places (no page rendering), at the
' zoom and rotation the calls set. It searches and prints the same way.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms

Namespace Global.Spire.PdfViewer.Forms

    Public Enum ZoomMode
        [Default]
        FitHeight
        FitWidth
        FitSize
        FitPage
    End Enum

    Public Class PdfPrintSettings
        Public Property PrinterName As String = ""
    End Class

    Public Class PdfDocumentViewer
        Inherits UserControl

        ''' <summary>One word of a page, in points from the page's top-left corner.</summary>
        Private Class PageWord
            Public Text As String
            Public Box As RectangleF
            Public Baseline As Single
            Public Size As Single
            Public Marked As Boolean
        End Class

        Private Class PageInfo
            Public Width As Single
            Public Height As Single
            Public Words As New List(Of PageWord)
        End Class

        ' Pixels per point at zoom 1 (96 dpi screen).
        Private Const PixelsPerPoint As Single = 96.0F / 72.0F
        Private Const Gap As Integer = 10

        Private _Pages As New List(Of PageInfo)
        Private _Current As Integer = 0
        Private _Zoom As Single = 1.0F
        Private _ZoomMode As ZoomMode = ZoomMode.Default
        Private _Angle As Integer = 0
        Private _MarkColor As Color = Color.Yellow
        Private _HandTool As Boolean = False
        Private _DragFrom As Point

        Public ReadOnly Property PrintSettings As New PdfPrintSettings()
        ''' <summary>Kept for the designer; pages are always shown one at a time.</summary>
        Public Property MultiPagesThreshold As Integer
        ''' <summary>Kept for the designer; it changes nothing here.</summary>
        Public Property Threshold As Integer

        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
        End Sub

        Public ReadOnly Property IsDocumentLoaded As Boolean
            Get
                Return _Pages.Count > 0
            End Get
        End Property

        Public ReadOnly Property PageCount As Integer
            Get
                Return _Pages.Count
            End Get
        End Property

        ''' <summary>1-based; 0 when no document is loaded.</summary>
        Public ReadOnly Property CurrentPageNumber As Integer
            Get
                Return If(_Pages.Count = 0, 0, _Current + 1)
            End Get
        End Property

        ''' <summary>The zoom as a factor (1 = 100%).</summary>
        Public ReadOnly Property ZoomFator As Single
            Get
                Return _Zoom
            End Get
        End Property

        Public Property ZoomMode As ZoomMode
            Get
                Return _ZoomMode
            End Get
            Set(value As ZoomMode)
                ZoomTo(value)
            End Set
        End Property

        ''' <summary>Reads the whole PDF from the start of the stream (a stream left at its end is rewound).</summary>
        Public Sub LoadFromStream(stream As Stream)
            If stream.CanSeek Then stream.Position = 0
            Dim bytes() As Byte
            Using ms As New MemoryStream()
                stream.CopyTo(ms)
                bytes = ms.ToArray()
            End Using
            Dim pages As New List(Of PageInfo)
            Using doc = UglyToad.PdfPig.PdfDocument.Open(bytes)
                For Each p In doc.GetPages()
                    Dim info As New PageInfo With {.Width = CSng(p.Width), .Height = CSng(p.Height)}
                    For Each w In p.GetWords()
                        Dim b = w.BoundingBox
                        Dim first = w.Letters(0)
                        info.Words.Add(New PageWord With {.Text = w.Text, .Size = CSng(If(first.PointSize > 0, first.PointSize, b.Height)),
                            .Box = New RectangleF(CSng(b.Left), info.Height - CSng(b.Top), CSng(b.Width), CSng(b.Height)),
                            .Baseline = info.Height - CSng(first.StartBaseLine.Y)})
                    Next
                    pages.Add(info)
                Next
            End Using
            _Pages = pages
            _Current = 0
            ZoomTo(_ZoomMode)
        End Sub

        Public Sub CloseDocument()
            _Pages = New List(Of PageInfo)
            _Current = 0
            UpdateView()
        End Sub

        Public Sub GoToPage(pageNumber As Integer)
            If _Pages.Count = 0 Then Return
            _Current = Math.Max(0, Math.Min(_Pages.Count - 1, pageNumber - 1))
            AutoScrollPosition = Point.Empty
            Refit()
        End Sub

        Public Sub GoToFirstPage()
            GoToPage(1)
        End Sub

        Public Sub GoToPreviousPage()
            GoToPage(_Current)
        End Sub

        Public Sub GoToNextPage()
            GoToPage(_Current + 2)
        End Sub

        Public Sub GoToLastPage()
            GoToPage(_Pages.Count)
        End Sub

        ''' <summary>Turns the view by the angle in degrees, clockwise; 0 puts it back upright.</summary>
        Public Sub Rotate(angle As Integer)
            _Angle = If(angle = 0, 0, (_Angle + angle) Mod 360)
            Refit()
        End Sub

        Public Sub ZoomTo(percent As Integer)
            _ZoomMode = ZoomMode.Default
            _Zoom = Math.Max(5, percent) / 100.0F
            UpdateView()
        End Sub

        ''' <summary>Default and FitSize show 100%; the other modes fit the page to the control.</summary>
        Public Sub ZoomTo(mode As ZoomMode)
            _ZoomMode = mode
            If mode = ZoomMode.Default OrElse mode = ZoomMode.FitSize OrElse _Pages.Count = 0 Then
                _Zoom = 1.0F
            Else
                Dim s As SizeF = TurnedSize(_Pages(_Current), PixelsPerPoint)
                Dim fitW As Single = (ClientSize.Width - 2 * Gap - SystemInformation.VerticalScrollBarWidth) / s.Width
                Dim fitH As Single = (ClientSize.Height - 2 * Gap) / s.Height
                _Zoom = Math.Max(0.05F, If(mode = ZoomMode.FitWidth, fitW, If(mode = ZoomMode.FitHeight, fitH, Math.Min(fitW, fitH))))
            End If
            UpdateView()
        End Sub

        Public Sub EnableHandTool()
            _HandTool = True
            Cursor = Cursors.Hand
        End Sub

        Public Sub EscapeHandTool()
            _HandTool = False
            Cursor = Cursors.Default
        End Sub

        ''' <summary>Marks with the colour every word in the match of the text, on all pages, and
        ''' shows the first match from the current page on. An empty text clears the marks.</summary>
        Public Sub SearchText(text As String, color As Color, ignoreCase As Boolean)
            _MarkColor = color
            Dim comparison = If(ignoreCase, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal)
            Dim firstPage As Integer = -1
            For n As Integer = 0 To _Pages.Count - 1
                Dim i As Integer = (_Current + n) Mod _Pages.Count
                Dim words = _Pages(i).Words
                ' The page text is its words joined by spaces; owner(k) is the word of character k.
                Dim joined As New System.Text.StringBuilder()
                Dim owner As New List(Of Integer)
                For k As Integer = 0 To words.Count - 1
                    words(k).Marked = False
                    If k > 0 Then joined.Append(" ") : owner.Add(k)
                    joined.Append(words(k).Text)
                    For c As Integer = 1 To words(k).Text.Length
                        owner.Add(k)
                    Next
                Next
                If text = "" Then Continue For
                Dim pageText As String = joined.ToString()
                Dim found As Integer = pageText.IndexOf(text, comparison)
                While found >= 0
                    For c As Integer = found To found + text.Length - 1
                        words(owner(c)).Marked = True
                    Next
                    If firstPage < 0 Then firstPage = i
                    found = pageText.IndexOf(text, found + text.Length, comparison)
                End While
            Next
            If firstPage < 0 Then
                UpdateView()
                Return
            End If
            If firstPage <> _Current Then GoToPage(firstPage + 1)
            ' Scrolls the first marked word of the page to the middle of the control.
            Dim page = _Pages(_Current)
            Dim scale As Single = _Zoom * PixelsPerPoint
            Dim w = page.Words.Find(Function(x) x.Marked)
            Dim pts() As PointF = {New PointF((w.Box.X + w.Box.Width / 2) * scale, (w.Box.Y + w.Box.Height / 2) * scale)}
            Using m As Matrix = ViewMatrix(page, scale)
                m.TransformPoints(pts)
            End Using
            AutoScrollPosition = New Point(CInt(pts(0).X - ClientSize.Width / 2), CInt(pts(0).Y - ClientSize.Height / 2))
            Invalidate()
        End Sub

        ''' <summary>Prints every page, each fitted into the printable area, to PrintSettings.PrinterName.</summary>
        Public Sub PrintDoc()
            If _Pages.Count = 0 Then Return
            Using pd As PrintDocument = CreatePrintDocument()
                pd.Print()
            End Using
        End Sub

        Private Function CreatePrintDocument() As PrintDocument
            Dim pd As New PrintDocument()
            If PrintSettings.PrinterName <> "" Then pd.PrinterSettings.PrinterName = PrintSettings.PrinterName
            Dim index As Integer = 0
            AddHandler pd.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                         ' Print units are 1/100 inch; the page is fitted into the margins.
                                         Dim page = _Pages(index)
                                         Dim m As Rectangle = e.MarginBounds
                                         e.Graphics.TranslateTransform(m.Left, m.Top)
                                         DrawPage(e.Graphics, page, Math.Min(m.Width / page.Width, m.Height / page.Height), False)
                                         index += 1
                                         e.HasMorePages = index < _Pages.Count
                                     End Sub
            Return pd
        End Function

        ' The page's size in pixels once turned by the current angle.
        Private Function TurnedSize(page As PageInfo, scale As Single) As SizeF
            Dim a As Double = _Angle * Math.PI / 180
            Dim w As Single = page.Width * scale, h As Single = page.Height * scale
            Return New SizeF(CSng(Math.Abs(w * Math.Cos(a)) + Math.Abs(h * Math.Sin(a))),
                             CSng(Math.Abs(w * Math.Sin(a)) + Math.Abs(h * Math.Cos(a))))
        End Function

        Private Sub UpdateView()
            If _Pages.Count = 0 Then
                AutoScrollMinSize = Size.Empty
            Else
                Dim s As SizeF = TurnedSize(_Pages(_Current), _Zoom * PixelsPerPoint)
                AutoScrollMinSize = New Size(CInt(s.Width) + 2 * Gap, CInt(s.Height) + 2 * Gap)
            End If
            Invalidate()
        End Sub

        ' Draws the sheet and its words with the top-left corner of the page at the origin.
        Private Sub DrawPage(g As Graphics, page As PageInfo, scale As Single, marks As Boolean)
            g.FillRectangle(Brushes.White, 0, 0, page.Width * scale, page.Height * scale)
            g.DrawRectangle(Pens.Gray, 0, 0, page.Width * scale, page.Height * scale)
            Using mark As New SolidBrush(_MarkColor)
                For Each w In page.Words
                    Dim r As New RectangleF(w.Box.X * scale, w.Box.Y * scale, w.Box.Width * scale, w.Box.Height * scale)
                    If marks AndAlso w.Marked Then g.FillRectangle(mark, r)
                    ' The word in a sans-serif face, made smaller if it is wider than its box.
                    Dim em As Single = Math.Max(1, w.Size * scale)
                    Dim f As New Font(FontFamily.GenericSansSerif, em, GraphicsUnit.World)
                    Dim wide As Single = g.MeasureString(w.Text, f, PointF.Empty, StringFormat.GenericTypographic).Width
                    If wide > r.Width * 1.05F AndAlso r.Width > 0 Then
                        f.Dispose()
                        f = New Font(FontFamily.GenericSansSerif, Math.Max(1, em * r.Width / wide), GraphicsUnit.World)
                    End If
                    Dim ascent As Single = f.Size * f.FontFamily.GetCellAscent(FontStyle.Regular) / f.FontFamily.GetEmHeight(FontStyle.Regular)
                    g.DrawString(w.Text, f, Brushes.Black, r.X, w.Baseline * scale - ascent, StringFormat.GenericTypographic)
                    f.Dispose()
                Next
            End Using
        End Sub

        ' From page pixels to the scrolled area: the turned page is centred in the area it needs,
        ' and that area in the control.
        Private Function ViewMatrix(page As PageInfo, scale As Single) As Matrix
            Dim s As SizeF = TurnedSize(page, scale)
            Dim m As New Matrix()
            m.Translate(Math.Max(s.Width + 2 * Gap, ClientSize.Width) / 2, Math.Max(s.Height + 2 * Gap, ClientSize.Height) / 2)
            m.Rotate(_Angle)
            m.Translate(-page.Width * scale / 2, -page.Height * scale / 2)
            Return m
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _Pages.Count = 0 Then Return
            Dim page = _Pages(_Current)
            Dim scale As Single = _Zoom * PixelsPerPoint
            Dim g As Graphics = e.Graphics
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            Using m As Matrix = ViewMatrix(page, scale)
                g.MultiplyTransform(m)
            End Using
            g.SmoothingMode = SmoothingMode.AntiAlias
            DrawPage(g, page, scale, True)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Refit()
        End Sub

        ' A fitting zoom mode is worked out again for the page, angle and size now shown.
        Private Sub Refit()
            If _ZoomMode <> ZoomMode.Default AndAlso _ZoomMode <> ZoomMode.FitSize Then ZoomTo(_ZoomMode) Else UpdateView()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            _DragFrom = e.Location
            Focus()
        End Sub

        ' With the hand tool on, dragging moves the page.
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _HandTool AndAlso e.Button = MouseButtons.Left Then
                AutoScrollPosition = New Point(-AutoScrollPosition.X - (e.X - _DragFrom.X), -AutoScrollPosition.Y - (e.Y - _DragFrom.Y))
                _DragFrom = e.Location
                Invalidate()
            End If
        End Sub

    End Class

End Namespace
