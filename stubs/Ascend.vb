' Stand-in for the Ascend.Windows.Forms library, which no package registry serves: the value types
' that TaskPaneControl hands to its panels and buttons, with the constructors and the = / <> it uses.

Namespace Ascend

    ''' <summary>
    ''' The width in pixels of the border drawn around a panel or button.
    ''' </summary>
    Public Structure Border

        Private ReadOnly m_Width As Integer

        Public Sub New(ByVal width As Integer)
            m_Width = width
        End Sub

        Public ReadOnly Property Width() As Integer
            Get
                Return m_Width
            End Get
        End Property

        Public Shared Operator =(ByVal left As Border, ByVal right As Border) As Boolean
            Return left.m_Width = right.m_Width
        End Operator

        Public Shared Operator <>(ByVal left As Border, ByVal right As Border) As Boolean
            Return Not left = right
        End Operator

    End Structure

    ''' <summary>
    ''' The color the border is drawn in.
    ''' </summary>
    Public Structure BorderColor

        Private ReadOnly m_Color As Color

        Public Sub New(ByVal color As Color)
            m_Color = color
        End Sub

        Public ReadOnly Property Color() As Color
            Get
                Return m_Color
            End Get
        End Property

        Public Shared Operator =(ByVal left As BorderColor, ByVal right As BorderColor) As Boolean
            Return left.m_Color = right.m_Color
        End Operator

        Public Shared Operator <>(ByVal left As BorderColor, ByVal right As BorderColor) As Boolean
            Return Not left = right
        End Operator

    End Structure

    ''' <summary>
    ''' The radius of each corner, clockwise from the top left. A zero radius is a square corner.
    ''' </summary>
    Public Structure CornerRadius

        Private ReadOnly m_TopLeft As Integer
        Private ReadOnly m_TopRight As Integer
        Private ReadOnly m_BottomRight As Integer
        Private ReadOnly m_BottomLeft As Integer

        Public Sub New(ByVal all As Integer)
            Me.New(all, all, all, all)
        End Sub

        Public Sub New(ByVal topLeft As Integer, ByVal topRight As Integer, ByVal bottomRight As Integer, ByVal bottomLeft As Integer)
            m_TopLeft = topLeft
            m_TopRight = topRight
            m_BottomRight = bottomRight
            m_BottomLeft = bottomLeft
        End Sub

        ''' <summary>
        ''' The outline of rect with these corners, each radius limited to half the shorter side.
        ''' </summary>
        Public Function GetPath(ByVal rect As Rectangle) As GraphicsPath
            Dim path As New GraphicsPath
            Dim limit As Integer = Math.Min(rect.Width, rect.Height) \ 2
            Dim radii() As Integer = {m_TopLeft, m_TopRight, m_BottomRight, m_BottomLeft}
            Dim corners() As Point = {rect.Location, New Point(rect.Right, rect.Top), New Point(rect.Right, rect.Bottom), New Point(rect.Left, rect.Bottom)}
            For i As Integer = 0 To 3
                Dim r As Integer = Math.Max(0, Math.Min(radii(i), limit))
                If r = 0 Then
                    path.AddLine(corners(i), corners(i))
                Else
                    ' The arc's square sits inside the corner; corner i starts its arc at 180 + 90 * i degrees.
                    Dim x As Integer = If(i = 1 OrElse i = 2, corners(i).X - 2 * r, corners(i).X)
                    Dim y As Integer = If(i >= 2, corners(i).Y - 2 * r, corners(i).Y)
                    path.AddArc(x, y, 2 * r, 2 * r, 180 + 90 * i, 90)
                End If
            Next
            path.CloseFigure()
            Return path
        End Function

        Public Shared Operator =(ByVal left As CornerRadius, ByVal right As CornerRadius) As Boolean
            Return left.m_TopLeft = right.m_TopLeft AndAlso left.m_TopRight = right.m_TopRight AndAlso left.m_BottomRight = right.m_BottomRight AndAlso left.m_BottomLeft = right.m_BottomLeft
        End Operator

        Public Shared Operator <>(ByVal left As CornerRadius, ByVal right As CornerRadius) As Boolean
            Return Not left = right
        End Operator

    End Structure

End Namespace
