' Stand-in for the gLabel control library (gLabel.gLabel): a Label that draws its text
' with a solid fill, an outer glow and a drop shadow. Only the members FatEl sets are here.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Global.gLabel

    Public Class gLabel
        Inherits Label

        Public Enum eFillType
            Solid
        End Enum

        Private _FillType As eFillType = eFillType.Solid
        Private _Glow As Integer = 5
        Private _GlowColor As Color = Color.Yellow
        Private _ShadowColor As Color = Color.Gray
        Private _ShadowOffset As New Point(2, 2)
        Private _ShadowState As Boolean = False

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property FillType As eFillType
            Get
                Return _FillType
            End Get
            Set(value As eFillType)
                _FillType = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Width in pixels of the glow around the letters (0 = none).</summary>
        Public Property Glow As Integer
            Get
                Return _Glow
            End Get
            Set(value As Integer)
                _Glow = Math.Max(0, value)
                Invalidate()
            End Set
        End Property

        Public Property GlowColor As Color
            Get
                Return _GlowColor
            End Get
            Set(value As Color)
                _GlowColor = value
                Invalidate()
            End Set
        End Property

        Public Property ShadowColor As Color
            Get
                Return _ShadowColor
            End Get
            Set(value As Color)
                _ShadowColor = value
                Invalidate()
            End Set
        End Property

        Public Property ShadowOffset As Point
            Get
                Return _ShadowOffset
            End Get
            Set(value As Point)
                _ShadowOffset = value
                Invalidate()
            End Set
        End Property

        Public Property ShadowState As Boolean
            Get
                Return _ShadowState
            End Get
            Set(value As Boolean)
                _ShadowState = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If BackColor.A > 0 Then
                Using br As New SolidBrush(BackColor)
                    e.Graphics.FillRectangle(br, ClientRectangle)
                End Using
            End If
            If Text = "" Then Return

            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim r As New Rectangle(Padding.Left, Padding.Top, ClientSize.Width - Padding.Horizontal, ClientSize.Height - Padding.Vertical)
            Using sf As New StringFormat(), path As New GraphicsPath()
                Dim a As Integer = CInt(TextAlign)
                ' ContentAlignment: 1/2/4 top, 16/32/64 middle, 256/512/1024 bottom (left, center, right).
                sf.LineAlignment = If(a < 16, StringAlignment.Near, If(a < 256, StringAlignment.Center, StringAlignment.Far))
                If a >= 256 Then a \= 256 Else If a >= 16 Then a \= 16
                sf.Alignment = If(a = 1, StringAlignment.Near, If(a = 2, StringAlignment.Center, StringAlignment.Far))
                Dim emSize As Single = g.DpiY * Font.SizeInPoints / 72
                path.AddString(Text, Font.FontFamily, CInt(Font.Style), emSize, r, sf)

                ' The glow: strokes from wide and faint to narrow and strong, then the shadow, then the letters.
                For i As Integer = _Glow To 1 Step -1
                    Dim alpha As Integer = Math.Min(255, CInt(_GlowColor.A * (_Glow - i + 1) / (_Glow + 1)))
                    Using p As New Pen(Color.FromArgb(alpha, _GlowColor), i * 2)
                        p.LineJoin = LineJoin.Round
                        g.DrawPath(p, path)
                    End Using
                Next

                If _ShadowState Then
                    Using m As New Matrix(), shadow As GraphicsPath = CType(path.Clone(), GraphicsPath), br As New SolidBrush(_ShadowColor)
                        m.Translate(_ShadowOffset.X, _ShadowOffset.Y)
                        shadow.Transform(m)
                        g.FillPath(br, shadow)
                    End Using
                End If

                Using br As New SolidBrush(ForeColor)
                    g.FillPath(br, path)
                End Using
            End Using
        End Sub

    End Class

End Namespace
