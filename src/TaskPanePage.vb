Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Ascend
Imports Ascend.Windows.Forms

''' <summary>
''' A TaskPanePage should only be used as a child of a TaskPane.  It provides all of the container functionality
''' to hold the controls displayed when the user clicks a button on the TaskPane NavigationBar.
''' <example>
'''   Me.TaskPane.TaskPanePages.Add(tpPage)
'''   tpPage.Controls.Add(myButton)
''' </example>
''' </summary>
''' <remarks></remarks>
<ToolboxItem(False), Designer(GetType(TaskPanePageDesigner))> _
Public Class TaskPanePage
    Inherits GradientPanel

#Region " Public Events "

    ''' <summary>
    ''' Raised on every Caption set, even when the value is unchanged.
    ''' </summary>
    Public Event CaptionChanged(ByVal sender As Object, ByVal e As EventArgs)
    Public Event CaptionImageChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Private Members "

    ''' <summary>
    ''' Key is not checked for uniqueness here.
    ''' </summary>
    Private m_Key As String
    Private m_Caption As String = ""
    Private m_CaptionImage As Image
    Private m_MenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Left uninitialised, m_Style starts as OfficeXP, the first DisplayStyle member.
    ''' </summary>
    Private m_Style As DisplayStyle
    ''' <summary>
    ''' Holds the radius used outside OfficeXP. It is kept while in OfficeXP, so switching the style
    ''' back restores it.
    ''' </summary>
    Private m_CornerRadius As New CornerRadius(0, 0, TaskPane.DefaultCornerRadius, TaskPane.DefaultCornerRadius)

#End Region

#Region " Constructor "

    Public Sub New()
        Me.Dock = DockStyle.Fill
    End Sub

#End Region

#Region " Public Properties "

#Region " Style "

    ''' <summary>
    ''' ShouldSerializeStyle compares the TaskPanePage.Style with the Style of the Parent TaskPane
    ''' </summary>
    ''' <returns>Returns true if the Style is different from the Parent.Style (i.e., the property has been set directly on the TaskPanePage)</returns>
    ''' <remarks>Style is used instead of DisplayStyle to avoid conflict with UIPanelBase.DisplayStyle</remarks>
    Private Function ShouldSerializeStyle() As Boolean
        ' Style is saved only when it differs from the parent's NavigationStyle, so pages that
        ' follow the pane add nothing to the generated code. The page must have a TaskPane as
        ' Parent when the designer asks.
        Return (m_Style <> CType(Me.Parent, TaskPane).NavigationStyle)
    End Function 'ShouldSerializeStyle

    '''<summary>
    ''' Style is used instead of DisplayStyle to avoid conflict with UIPanelBase.DisplayStyle
    '''</summary>
    ''' <value></value>
    ''' <returns>Returns the Style of the TaskPanePage</returns>
    ''' <remarks>The area above the TaskPanePage.Margin, if any, will default to the Parent.BackColor.</remarks>
    Public Property Style() As DisplayStyle
        Get
            Return m_Style
        End Get
        Set(ByVal Value As DisplayStyle)
            '-- Only bother if different
            If (m_Style = Value) Then Exit Property

            m_Style = Value

            ' The radius applied to the base depends on the new style. In OfficeXP, m_CornerRadius
            ' is left untouched.
            If m_Style = DisplayStyle.OfficeXP Then
                '-- Remove ALL rounding if in lightweight style
                MyBase.CornerRadius = New CornerRadius(0)
            Else
                '-- In Office2003 style round the bottom corners
                MyBase.CornerRadius = m_CornerRadius
            End If
        End Set
    End Property

#End Region

#Region " CornerRadius "

    ''' <summary>
    ''' ShouldSerializeCornerRadius compares the TaskPanePage.CornerRadius with the default CornerRadius for the current Style
    ''' </summary>
    ''' <returns>Returns true if the CornerRadius is different from the default (i.e., the property has been set directly on the TaskPanePage)</returns>
    ''' <remarks></remarks>
    Private Function ShouldSerializeCornerRadius() As Boolean
        ' The default compared against depends on Style: no rounding for OfficeXP and
        ' CornerRadius(0, 0, 8, 8) otherwise. Only radii that differ from the current style's
        ' default are written out.
        If m_Style = DisplayStyle.OfficeXP Then
            Return (MyBase.CornerRadius <> New CornerRadius(0))
        Else
            Return (MyBase.CornerRadius <> New CornerRadius(0, 0, TaskPane.DefaultCornerRadius, TaskPane.DefaultCornerRadius))
        End If
    End Function 'ShouldSerializeCornerRadius

    ''' <summary>
    ''' Gets or sets the CornerRadius of the TaskPane.  Will default to the CornerRadius of the parent TaskPane
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the CornerRadius of the TaskPane</returns>
    ''' <remarks></remarks>
    Public Shadows Property CornerRadius() As CornerRadius
        Get
            Return MyBase.CornerRadius
        End Get
        Set(ByVal setValue As CornerRadius)
            ' In OfficeXP the value passed in is discarded, not stored, so it has no effect when
            ' the style later changes.
            If m_Style = DisplayStyle.OfficeXP Then
                '-- Remove ALL rounding if in lightweight style
                MyBase.CornerRadius = New CornerRadius(0)
            Else
                '-- In Office2003 style round the bottom corners
                m_CornerRadius = setValue
                MyBase.CornerRadius = m_CornerRadius

            End If
        End Set
    End Property

#End Region

#Region " Key "

    '''<summary>
    ''' The Key is used as an identifier.  Primarily it is useful to programmatically set SelectedPage
    '''</summary>
    ''' <value></value>
    ''' <returns>Returns the Key property</returns>
    ''' <remarks></remarks>
    Public Property Key() As String
        Get
            Return m_Key
        End Get
        Set(ByVal Value As String)
            m_Key = Value
        End Set
    End Property

#End Region

#Region " CaptionImage "

    ''' <summary>
    ''' Determines whether the CaptionImage has been set and should be serialized
    ''' </summary>
    ''' <returns>Returns true if a CaptionImage has been set</returns>
    ''' <remarks></remarks>
    Private Function ShouldSerializeCaptionImage() As Boolean
        Return (m_CaptionImage IsNot Nothing)
    End Function 'ShouldSerializeCaptionImage

    ''' <summary>
    ''' Gets or sets the Icon for the Pane header, and is also linked to the Smart Tag image
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the CaptionImage</returns>
    ''' <remarks></remarks>
    Public Property CaptionImage() As Image
        Get
            Return m_CaptionImage
        End Get
        Set(ByVal Value As Image)
            m_CaptionImage = Value
            '-- Sync up the image of the TaskPane menu item
            If Not Me.MenuItem Is Nothing Then Me.MenuItem.Image = m_CaptionImage
            ' Raised on every set, even when the image is unchanged.
            RaiseEvent CaptionImageChanged(Me, New EventArgs)
        End Set
    End Property

#End Region

#Region " Caption "

    ''' <summary>
    ''' Gets or sets the title to show in the Pane header
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the Caption property</returns>
    ''' <remarks></remarks>
    Public Property Caption() As String
        Get
            Return m_Caption
        End Get
        Set(ByVal Value As String)
            m_Caption = Value
            '-- Sync up the text of the TaskPane menu item
            If Not Me.MenuItem Is Nothing Then Me.MenuItem.Text = m_Caption
            RaiseEvent CaptionChanged(Me, New EventArgs)
        End Set
    End Property

#End Region

#Region " MenuItem "

    ''' <summary>
    ''' Gets or sets the reference to the ToolStripMenu Item in the ToolStripDropdownButton
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the ToolStripMenuItem associated with this TaskPanePage</returns>
    ''' <remarks></remarks>
    Friend Property MenuItem() As ToolStripMenuItem
        Get
            Return m_MenuItem
        End Get
        Set(ByVal value As ToolStripMenuItem)
            ' Caption and CaptionImage push their values to the menu item only after it has been
            ' assigned here.
            m_MenuItem = value
        End Set
    End Property

#End Region

#Region " Margin "

    ''' <summary>
    ''' ShouldSerializeMargin compares the TaskPanePage.Margin with the default Padding()
    ''' </summary>
    ''' <returns>Returns true if the Margin is different from the default</returns>
    ''' <remarks></remarks>
    Private Shadows Function ShouldSerializeMargin() As Boolean
        ' Margin is written out only when some side is non-zero.
        Return (MyBase.Margin <> New Padding(0))
    End Function 'ShouldSerializeMargin

#End Region

#Region " Dock "

    ''' <summary>
    ''' Hides the Dock property in the designer
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property Dock() As DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(ByVal value As DockStyle)
            ' Whatever value is assigned, the page always fills its parent. The property is hidden
            ' from the grid because it cannot really be changed.
            MyBase.Dock = DockStyle.Fill
        End Set
    End Property

#End Region

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' ToString is overridden to provide a meaningful name in the designer
    ''' </summary>
    ''' <returns>Returns a string [Name] where Name is the Caption property text</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function ToString() As String
        ' The brackets match the label painted by TaskPanePageDesigner.
        Return "[" & Caption & "]"
    End Function 'ToString

#End Region

End Class 'TaskPanePage
