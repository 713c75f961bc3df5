' Exposes the look of a navigation panel as one nested object by passing each appearance property
' straight through to a wrapped GradientPanel, which keeps every value. The one value held here is
' the display style. Setting OfficeXP forces the panel's corner radius to zero, and setting
' Office2003 puts back a remembered radius. The ShouldSerialize functions tell the designer which
' values differ from their defaults, and ToString counts those differences to build a short
' summary.
Imports System.ComponentModel
Imports Ascend.Windows.Forms
Imports System.Drawing.Drawing2D

''' <summary>
''' ExpandableObjectConverter lets the property grid show these properties under one entry that can
''' be expanded, and the text beside that entry comes from ToString.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class NavigationPanelAppearance

    ''' <summary>
    ''' Every property except Style reads and writes this panel directly, so a change made on the
    ''' panel elsewhere shows up here at once.
    ''' </summary>
    Private m_NavPanel As GradientPanel
    ''' <summary>
    ''' Decides whether the panel's corner radius is forced to zero, and which default
    ''' ShouldSerializeCornerRadius compares against.
    ''' </summary>
    Private m_Style As DisplayStyle
    ''' <summary>
    ''' The Office2003 radius kept aside so it can be put back after OfficeXP has zeroed the panel.
    ''' Only the CornerRadius setter updates it, and only while Style is Office2003.
    ''' </summary>
    Private m_CornerRadius As Ascend.CornerRadius

    ''' <summary>
    ''' TaskPane hands in its nav button panel, whose starting radius is the Office2003 one.
    ''' </summary>
    Friend Sub New(ByVal navPanel As GradientPanel)
        m_NavPanel = navPanel
        ' Taken before any Style is set, so the first switch to Office2003 brings back the radius
        ' the panel was created with, unless CornerRadius was set under Office2003 in between.
        m_CornerRadius = navPanel.CornerRadius
    End Sub

#Region "NavPanel Properties"

    <RefreshProperties(RefreshProperties.All), DefaultValue(255)> _
    Public Property Alpha() As Integer
        Get
            Return m_NavPanel.Alpha
        End Get
        Set(ByVal Value As Integer)
            m_NavPanel.Alpha = Value
        End Set
    End Property

    ''' <summary>
    ''' The designer finds private ShouldSerializeX functions by name and writes the property to
    ''' code only when they return True. ToString reuses them as well.
    ''' </summary>
    Private Function ShouldSerializeBorder() As Boolean
        Return m_NavPanel.Border <> New Ascend.Border(0)
    End Function

    <RefreshProperties(RefreshProperties.All)> _
    Public Property Border() As Ascend.Border
        Get
            Return m_NavPanel.Border
        End Get
        Set(ByVal Value As Ascend.Border)
            m_NavPanel.Border = Value
        End Set
    End Property

    Private Function ShouldSerializeBorderColor() As Boolean
        Return m_NavPanel.BorderColor <> New Ascend.BorderColor(SystemColors.ControlDarkDark)
    End Function

    <RefreshProperties(RefreshProperties.All)> _
    Public Property BorderColor() As Ascend.BorderColor
        Get
            Return m_NavPanel.BorderColor
        End Get
        Set(ByVal Value As Ascend.BorderColor)
            m_NavPanel.BorderColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The default depends on the style. OfficeXP expects zero on every corner, and any other style
    ''' expects zero on the first and fourth values with TaskPane.DefaultCornerRadius on the second
    ''' and third. For example, a radius of all zeros counts as modified under Office2003 but not
    ''' under OfficeXP.
    ''' </summary>
    Private Function ShouldSerializeCornerRadius() As Boolean
        If m_Style = DisplayStyle.OfficeXP Then
            Return m_NavPanel.CornerRadius <> New Ascend.CornerRadius(0)
        End If
        Return m_NavPanel.CornerRadius <> New Ascend.CornerRadius(0, TaskPane.DefaultCornerRadius, TaskPane.DefaultCornerRadius, 0)
    End Function

    ''' <summary>
    ''' Hidden from the grid but still written to designer code. The refresh makes the grid re-read
    ''' CornerRadius, which the setter may have changed.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), RefreshProperties(RefreshProperties.All)> _
    Public Property Style() As DisplayStyle
        Get
            Return m_Style
        End Get
        Set(ByVal Value As DisplayStyle)
            m_Style = Value
            ' Trace: under Office2003 set CornerRadius to (0,5,5,0), then switch to OfficeXP and
            ' the panel becomes 0, then switch back and the panel returns to (0,5,5,0), because
            ' m_CornerRadius was never touched.
            If m_Style = DisplayStyle.OfficeXP Then
                m_NavPanel.CornerRadius = New Ascend.CornerRadius(0)
            Else
                m_NavPanel.CornerRadius = m_CornerRadius
            End If
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All)> _
    Public Property CornerRadius() As Ascend.CornerRadius
        Get
            Return m_NavPanel.CornerRadius
        End Get
        Set(ByVal Value As Ascend.CornerRadius)
            ' Under OfficeXP the value reaches the panel only, so a later switch to Office2003
            ' replaces it with the remembered radius.
            If m_Style = DisplayStyle.Office2003 Then m_CornerRadius = Value
            m_NavPanel.CornerRadius = Value
        End Set
    End Property

    ''' <summary>
    ''' Each DefaultValue here must match the literal that ToString compares against, or the grid's
    ''' bold marking and the summary count will disagree.
    ''' </summary>
    <RefreshProperties(RefreshProperties.All), DefaultValue(GetType(Cursor), "Default")> _
    Public Property Cursor() As Cursor
        Get
            Return m_NavPanel.Cursor
        End Get
        Set(ByVal Value As Cursor)
            m_NavPanel.Cursor = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(GetType(Color), "White")> _
    Public Property GradientHighColor() As Color
        Get
            Return m_NavPanel.GradientHighColor
        End Get
        Set(ByVal Value As Color)
            m_NavPanel.GradientHighColor = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(GetType(Color), "Gainsboro")> _
    Public Property GradientLowColor() As Color
        Get
            Return m_NavPanel.GradientLowColor
        End Get
        Set(ByVal Value As Color)
            m_NavPanel.GradientLowColor = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(GetType(LinearGradientMode), "Vertical")> _
    Public Property GradientMode() As LinearGradientMode
        Get
            Return m_NavPanel.GradientMode
        End Get
        Set(ByVal Value As LinearGradientMode)
            m_NavPanel.GradientMode = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(1.15F)> _
    Public Property HighColorLuminance() As Single
        Get
            Return m_NavPanel.HighColorLuminance
        End Get
        Set(ByVal Value As Single)
            m_NavPanel.HighColorLuminance = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(False)> _
    Public Property HighlightBorder() As Boolean
        Get
            Return m_NavPanel.HighlightBorder
        End Get
        Set(ByVal Value As Boolean)
            m_NavPanel.HighlightBorder = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(0.45F)> _
    Public Property HighlightTransitionPercent() As Single
        Get
            Return m_NavPanel.HighlightTransitionPercent
        End Get
        Set(ByVal Value As Single)
            m_NavPanel.HighlightTransitionPercent = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(1.2F)> _
    Public Property LowColorLuminance() As Single
        Get
            Return m_NavPanel.LowColorLuminance
        End Get
        Set(ByVal Value As Single)
            m_NavPanel.LowColorLuminance = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(GetType(Ascend.Windows.Forms.RenderMode), "Gradient")> _
    Public Property RenderMode() As Ascend.Windows.Forms.RenderMode
        Get
            Return m_NavPanel.RenderMode
        End Get
        Set(ByVal Value As Ascend.Windows.Forms.RenderMode)
            m_NavPanel.RenderMode = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(255)> _
    Public Property WatermarkAlpha() As Integer
        Get
            Return m_NavPanel.WatermarkAlpha
        End Get
        Set(ByVal Value As Integer)
            m_NavPanel.WatermarkAlpha = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(GetType(WrapMode), "Tile")> _
    Public Property WatermarkDisplayStyle() As WrapMode
        Get
            Return m_NavPanel.WatermarkDisplayStyle
        End Get
        Set(ByVal Value As WrapMode)
            m_NavPanel.WatermarkDisplayStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' No DefaultValue is given for the image, so any non-Nothing image counts as a change.
    ''' </summary>
    Private Function ShouldSerializeWatermarkImage() As Boolean
        Return m_NavPanel.WatermarkImage IsNot Nothing
    End Function

    <RefreshProperties(RefreshProperties.All)> _
    Public Property WatermarkImage() As Image
        Get
            Return m_NavPanel.WatermarkImage
        End Get
        Set(ByVal Value As Image)
            m_NavPanel.WatermarkImage = Value
        End Set
    End Property

    <RefreshProperties(RefreshProperties.All), DefaultValue(GetType(ContentAlignment), "BottomRight")> _
    Public Property WatermarkImageAlign() As ContentAlignment
        Get
            Return m_NavPanel.WatermarkImageAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            m_NavPanel.WatermarkImageAlign = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Counts the properties that differ from their defaults, one per property. Style is not
    ''' counted, though it affects the CornerRadius check.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim Modifications As Integer = 0

        ' These literals repeat the DefaultValue attributes above, so keep the two in step.
        If Alpha <> 255 Then Modifications += 1
        If ShouldSerializeBorder() Then Modifications += 1
        If ShouldSerializeBorderColor() Then Modifications += 1
        If ShouldSerializeCornerRadius() Then Modifications += 1
        If ShouldSerializeWatermarkImage() Then Modifications += 1
        If Cursor <> System.Windows.Forms.Cursors.Default Then Modifications += 1
        If GradientHighColor <> Color.White Then Modifications += 1
        If GradientLowColor <> Color.Gainsboro Then Modifications += 1
        If GradientMode <> LinearGradientMode.Vertical Then Modifications += 1
        If HighColorLuminance <> 1.15F Then Modifications += 1
        ' Counted whenever it is True, since its default is False.
        If HighlightBorder Then Modifications += 1
        If HighlightTransitionPercent <> 0.45F Then Modifications += 1
        If LowColorLuminance <> 1.2F Then Modifications += 1
        If RenderMode <> Ascend.Windows.Forms.RenderMode.Gradient Then Modifications += 1
        If WatermarkAlpha <> 255 Then Modifications += 1
        If WatermarkDisplayStyle <> WrapMode.Tile Then Modifications += 1
        If WatermarkImageAlign <> ContentAlignment.BottomRight Then Modifications += 1
        ' For example, Alpha set to 128 and GradientMode set to Horizontal give "2 Properties
        ' Modified". With no differences an empty string is returned, so the grid shows no
        ' summary.
        If Modifications > 0 Then Return Modifications.ToString & " Properties Modified"
        Return ""

    End Function

End Class
