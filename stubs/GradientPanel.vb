' Stand-in for the Ascend.Windows.Forms library, which no package registry serves: a panel that
' paints a gradient inside rounded corners, with a border and a watermark image.

Imports System.Drawing.Imaging

Namespace Ascend.Windows.Forms

    ''' <summary>
    ''' How a panel fills its background: a plain two-color gradient, or a glass look whose two halves
    ''' meet at HighlightTransitionPercent, each brightened at its outer edge by its luminance.
    ''' </summary>
    Public Enum RenderMode
        Gradient
        Glass
    End Enum

    Public Class GradientPanel
        Inherits Panel

        Private m_AntiAlias As Boolean
        Private m_Alpha As Integer = 255
        Private m_Border As New Ascend.Border(0)
        Private m_BorderColor As New Ascend.BorderColor(SystemColors.ControlDarkDark)
        Private m_CornerRadius As Ascend.CornerRadius
        Private m_GradientHighColor As Color = Color.White
        Private m_GradientLowColor As Color = Color.Gainsboro
        Private m_GradientMode As LinearGradientMode = LinearGradientMode.Vertical
        Private m_HighColorLuminance As Single = 1.15F
        Private m_LowColorLuminance As Single = 1.2F
        Private m_HighlightBorder As Boolean
        Private m_HighlightTransitionPercent As Single = 0.45F
        Private m_RenderMode As RenderMode = RenderMode.Gradient
        Private m_WatermarkAlpha As Integer = 255
        Private m_WatermarkDisplayStyle As WrapMode = WrapMode.Tile
        Private m_WatermarkImage As Image
        Private m_WatermarkImageAlign As ContentAlignment = ContentAlignment.BottomRight

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property AntiAlias() As Boolean
            Get
                Return m_AntiAlias
            End Get
            Set(ByVal value As Boolean)
                m_AntiAlias = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The opacity, 0 to 255, of the background gradient.
        ''' </summary>
        Public Property Alpha() As Integer
            Get
                Return m_Alpha
            End Get
            Set(ByVal value As Integer)
                m_Alpha = value
                Invalidate()
            End Set
        End Property

        Public Property Border() As Ascend.Border
            Get
                Return m_Border
            End Get
            Set(ByVal value As Ascend.Border)
                m_Border = value
                Invalidate()
            End Set
        End Property

        Public Property BorderColor() As Ascend.BorderColor
            Get
                Return m_BorderColor
            End Get
            Set(ByVal value As Ascend.BorderColor)
                m_BorderColor = value
                Invalidate()
            End Set
        End Property

        Public Property CornerRadius() As Ascend.CornerRadius
            Get
                Return m_CornerRadius
            End Get
            Set(ByVal value As Ascend.CornerRadius)
                m_CornerRadius = value
                Invalidate()
            End Set
        End Property

        Public Property GradientHighColor() As Color
            Get
                Return m_GradientHighColor
            End Get
            Set(ByVal value As Color)
                m_GradientHighColor = value
                Invalidate()
            End Set
        End Property

        Public Property GradientLowColor() As Color
            Get
                Return m_GradientLowColor
            End Get
            Set(ByVal value As Color)
                m_GradientLowColor = value
                Invalidate()
            End Set
        End Property

        Public Property GradientMode() As LinearGradientMode
            Get
                Return m_GradientMode
            End Get
            Set(ByVal value As LinearGradientMode)
                m_GradientMode = value
                Invalidate()
            End Set
        End Property

        Public Property HighColorLuminance() As Single
            Get
                Return m_HighColorLuminance
            End Get
            Set(ByVal value As Single)
                m_HighColorLuminance = value
                Invalidate()
            End Set
        End Property

        Public Property LowColorLuminance() As Single
            Get
                Return m_LowColorLuminance
            End Get
            Set(ByVal value As Single)
                m_LowColorLuminance = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Draws the border as a gradient from white to BorderColor, so that its leading edge looks lit.
        ''' </summary>
        Public Property HighlightBorder() As Boolean
            Get
                Return m_HighlightBorder
            End Get
            Set(ByVal value As Boolean)
                m_HighlightBorder = value
                Invalidate()
            End Set
        End Property

        Public Property HighlightTransitionPercent() As Single
            Get
                Return m_HighlightTransitionPercent
            End Get
            Set(ByVal value As Single)
                m_HighlightTransitionPercent = value
                Invalidate()
            End Set
        End Property

        Public Property RenderMode() As RenderMode
            Get
                Return m_RenderMode
            End Get
            Set(ByVal value As RenderMode)
                m_RenderMode = value
                Invalidate()
            End Set
        End Property

        Public Property WatermarkAlpha() As Integer
            Get
                Return m_WatermarkAlpha
            End Get
            Set(ByVal value As Integer)
                m_WatermarkAlpha = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Clamp draws the watermark once at WatermarkImageAlign; the other modes tile it from there.
        ''' </summary>
        Public Property WatermarkDisplayStyle() As WrapMode
            Get
                Return m_WatermarkDisplayStyle
            End Get
            Set(ByVal value As WrapMode)
                m_WatermarkDisplayStyle = value
                Invalidate()
            End Set
        End Property

        Public Property WatermarkImage() As Image
            Get
                Return m_WatermarkImage
            End Get
            Set(ByVal value As Image)
                m_WatermarkImage = value
                Invalidate()
            End Set
        End Property

        Public Property WatermarkImageAlign() As ContentAlignment
            Get
                Return m_WatermarkImageAlign
            End Get
            Set(ByVal value As ContentAlignment)
                m_WatermarkImageAlign = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' The high and low colors of the background; a button changes them with its state.
        ''' </summary>
        Protected Overridable Function GetBackgroundColors() As Color()
            Return New Color() {m_GradientHighColor, m_GradientLowColor}
        End Function

        ''' <summary>
        ''' The two colors of the border and its width; a width of 0 draws none.
        ''' </summary>
        Protected Overridable Function GetBorderColors(ByRef width As Integer) As Color()
            width = m_Border.Width
            Return New Color() {If(m_HighlightBorder, Color.White, m_BorderColor.Color), m_BorderColor.Color}
        End Function

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            If ClientSize.Width < 2 OrElse ClientSize.Height < 2 Then Exit Sub
            Dim g As Graphics = e.Graphics
            Dim rect As New Rectangle(0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            g.SmoothingMode = If(m_AntiAlias, SmoothingMode.AntiAlias, SmoothingMode.None)
            Using path As GraphicsPath = m_CornerRadius.GetPath(rect)
                Dim colors() As Color = GetBackgroundColors()
                Dim high As Color = Color.FromArgb(m_Alpha, colors(0))
                Dim low As Color = Color.FromArgb(m_Alpha, colors(1))
                Using brush As New LinearGradientBrush(ClientRectangle, high, low, m_GradientMode)
                    If m_RenderMode = RenderMode.Glass Then
                        Dim blend As New ColorBlend(4)
                        blend.Colors = New Color() {Brighten(high, m_HighColorLuminance), high, low, Brighten(low, m_LowColorLuminance)}
                        blend.Positions = New Single() {0, m_HighlightTransitionPercent, m_HighlightTransitionPercent, 1}
                        brush.InterpolationColors = blend
                    End If
                    g.FillPath(brush, path)
                End Using
                PaintWatermark(g, path, rect)
                Dim width As Integer
                Dim borderColors() As Color = GetBorderColors(width)
                If width > 0 Then
                    Using brush As New LinearGradientBrush(ClientRectangle, borderColors(0), borderColors(1), m_GradientMode)
                        Using pen As New Pen(brush, width)
                            g.DrawPath(pen, path)
                        End Using
                    End Using
                End If
            End Using
        End Sub

        Private Sub PaintWatermark(ByVal g As Graphics, ByVal path As GraphicsPath, ByVal rect As Rectangle)
            If m_WatermarkImage Is Nothing Then Exit Sub
            Dim size As Size = m_WatermarkImage.Size
            ' ContentAlignment holds one bit a cell, three a row: Top 1-4, Middle 16-64, Bottom 256-1024.
            Dim column As Integer = CInt(m_WatermarkImageAlign)
            Do While column > 4
                column >>= 4
            Loop
            Dim x As Integer = rect.Left + (rect.Width - size.Width) * (column \ 2) \ 2
            Dim row As Integer = If(m_WatermarkImageAlign >= ContentAlignment.BottomLeft, 2, If(m_WatermarkImageAlign >= ContentAlignment.MiddleLeft, 1, 0))
            Dim y As Integer = rect.Top + (rect.Height - size.Height) * row \ 2
            Dim matrix As New ColorMatrix()
            ' A disabled control shows its watermark faded.
            matrix.Matrix33 = m_WatermarkAlpha / 255.0F * If(Enabled, 1.0F, 0.35F)
            Using attributes As New ImageAttributes()
                attributes.SetColorMatrix(matrix)
                If m_WatermarkDisplayStyle = WrapMode.Clamp Then
                    g.DrawImage(m_WatermarkImage, New Rectangle(x, y, size.Width, size.Height), 0, 0, size.Width, size.Height, GraphicsUnit.Pixel, attributes)
                Else
                    Using brush As New TextureBrush(m_WatermarkImage, New Rectangle(Point.Empty, size), attributes)
                        brush.WrapMode = m_WatermarkDisplayStyle
                        brush.TranslateTransform(x, y)
                        g.FillPath(brush, path)
                    End Using
                End If
            End Using
        End Sub

        Private Shared Function Brighten(ByVal color As Color, ByVal luminance As Single) As Color
            Return Color.FromArgb(color.A, Math.Min(255, CInt(color.R * luminance)), Math.Min(255, CInt(color.G * luminance)), Math.Min(255, CInt(color.B * luminance)))
        End Function

    End Class

End Namespace
