' Stand-in for the Ascend.Windows.Forms library, which no package registry serves: a clickable
' gradient button that shows its normal, highlight (mouse over) and active (pressed) gradients.

Namespace Ascend.Windows.Forms

    Public Class GradientNavigationButton
        Inherits GradientPanel

        Private m_ActiveGradientHighColor As Color = Color.Silver
        Private m_ActiveGradientLowColor As Color = Color.White
        Private m_HighlightGradientHighColor As Color = Color.White
        Private m_HighlightGradientLowColor As Color = Color.Gainsboro
        Private m_ShowBorderOnHighlight As Boolean
        Private m_StayActiveAfterClick As Boolean
        Private m_Highlighted As Boolean
        Private m_Active As Boolean

        Public Property ActiveGradientHighColor() As Color
            Get
                Return m_ActiveGradientHighColor
            End Get
            Set(ByVal value As Color)
                m_ActiveGradientHighColor = value
                Invalidate()
            End Set
        End Property

        Public Property ActiveGradientLowColor() As Color
            Get
                Return m_ActiveGradientLowColor
            End Get
            Set(ByVal value As Color)
                m_ActiveGradientLowColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Under the mouse, the background takes the highlight gradient; with HighlightBorder the
        ''' border takes it instead.
        ''' </summary>
        Public Property HighlightGradientHighColor() As Color
            Get
                Return m_HighlightGradientHighColor
            End Get
            Set(ByVal value As Color)
                m_HighlightGradientHighColor = value
                Invalidate()
            End Set
        End Property

        Public Property HighlightGradientLowColor() As Color
            Get
                Return m_HighlightGradientLowColor
            End Get
            Set(ByVal value As Color)
                m_HighlightGradientLowColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' Shows the border, at least one pixel wide, only while the button is under the mouse or pressed.
        ''' </summary>
        Public Property ShowBorderOnHighlight() As Boolean
            Get
                Return m_ShowBorderOnHighlight
            End Get
            Set(ByVal value As Boolean)
                m_ShowBorderOnHighlight = value
                Invalidate()
            End Set
        End Property

        Public Property StayActiveAfterClick() As Boolean
            Get
                Return m_StayActiveAfterClick
            End Get
            Set(ByVal value As Boolean)
                m_StayActiveAfterClick = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Function GetBackgroundColors() As Color()
            If m_Active Then Return New Color() {m_ActiveGradientHighColor, m_ActiveGradientLowColor}
            If m_Highlighted AndAlso Not HighlightBorder Then Return New Color() {m_HighlightGradientHighColor, m_HighlightGradientLowColor}
            Return MyBase.GetBackgroundColors()
        End Function

        Protected Overrides Function GetBorderColors(ByRef width As Integer) As Color()
            Dim colors() As Color = MyBase.GetBorderColors(width)
            If Not (m_Highlighted OrElse m_Active) Then
                If m_ShowBorderOnHighlight Then width = 0
                Return colors
            End If
            If m_ShowBorderOnHighlight Then width = Math.Max(1, width)
            If HighlightBorder Then Return New Color() {m_HighlightGradientHighColor, m_HighlightGradientLowColor}
            Return colors
        End Function

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            m_Highlighted = True
            Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            m_Highlighted = False
            Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            m_Active = True
            Invalidate()
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            m_Active = m_StayActiveAfterClick
            Invalidate()
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
            If Not Enabled Then
                m_Highlighted = False
                m_Active = False
            End If
            Invalidate()
            MyBase.OnEnabledChanged(e)
        End Sub

    End Class

End Namespace
