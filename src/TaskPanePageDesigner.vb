Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports Ascend.Windows.Forms
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel.Design
Imports System.ComponentModel

''' <summary>
''' Smart-tag list for a single TaskPanePage. The names passed to DesignerActionPropertyItem in
''' GetSortedActionItems must match the property names of this class exactly.
''' </summary>
Public Class TaskPanePageActionList
    Inherits DesignerActionList

    Private m_TaskPanePage As TaskPanePage

    ''' <summary>
    ''' Constructor that takes the parent relationship of TaskPane -> TaskPanePage
    ''' </summary>
    ''' <param name="argPage">The TaskPanePage for which we are setting properties</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal argPage As TaskPanePage)
        ' Passing the page to the base ties this list to the page's component, so the designer
        ' shows it on that page's smart tag.
        MyBase.New(argPage)
        m_TaskPanePage = argPage
    End Sub

    ''' <summary>
    ''' The Caption gets or sets the title to show in the Pane header
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the Caption property</returns>
    ''' <remarks></remarks>
    Public Property Caption() As String
        Get
            Return m_TaskPanePage.Caption
        End Get
        Set(ByVal Value As String)
            ' Writes go through the PropertyDescriptor rather than the page property so the
            ' designer is told of the change and can record it for undo and code serialization.
            ' Every setter below follows the same rule.
            GetPropertyByName("Caption").SetValue(m_TaskPanePage, Value)
        End Set
    End Property

    ''' <summary>
    ''' The CaptionImage gets or sets the Icon for the Pane header, and is also linked to the Smart Tag image
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the CaptionImage</returns>
    ''' <remarks></remarks>
    Public Property CaptionImage() As Image
        Get
            Return m_TaskPanePage.CaptionImage
        End Get
        Set(ByVal Value As Image)
            GetPropertyByName("CaptionImage").SetValue(m_TaskPanePage, Value)
        End Set
    End Property

    ''' <summary>
    ''' GradientHighColor gets or sets the highest color in the gradient used on the UIPanel underlying the TaskPane
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the GradientHighColor property</returns>
    ''' <remarks></remarks>
    Public Property GradientHighColor() As Color
        Get
            Return m_TaskPanePage.GradientHighColor
        End Get
        Set(ByVal Value As Color)
            GetPropertyByName("GradientHighColor").SetValue(m_TaskPanePage, Value)
        End Set
    End Property

    ''' <summary>
    ''' GradientLowColor gets or sets the lowest color in the gradient used on the UIPanel underlying the TaskPane
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the GradientLowColor property</returns>
    ''' <remarks></remarks>
    Public Property GradientLowColor() As Color
        Get
            Return m_TaskPanePage.GradientLowColor
        End Get
        Set(ByVal Value As Color)
            GetPropertyByName("GradientLowColor").SetValue(m_TaskPanePage, Value)
        End Set
    End Property

    ''' <summary>
    ''' GradientMode gets or sets the direction in which to render the gradient on the UIPanel underlying the TaskPane
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the GradientMode property</returns>
    ''' <remarks></remarks>
    Public Property GradientMode() As LinearGradientMode
        Get
            Return m_TaskPanePage.GradientMode
        End Get
        Set(ByVal Value As LinearGradientMode)
            GetPropertyByName("GradientMode").SetValue(m_TaskPanePage, Value)
        End Set
    End Property

    ''' <summary>
    ''' RenderMode gets or sets the RenderMode of the UIPanel underlying the TaskPane
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the RenderMode property</returns>
    ''' <remarks></remarks>
    Public Property RenderMode() As RenderMode
        Get
            Return m_TaskPanePage.RenderMode
        End Get
        Set(ByVal Value As RenderMode)
            GetPropertyByName("RenderMode").SetValue(m_TaskPanePage, Value)
        End Set
    End Property

    ''' <summary>
    ''' Helper function to obtain a property descriptor based on a string which matches a property name
    ''' </summary>
    ''' <param name="propertyName">The string name of the property for which you want a PropertyDescriptor</param>
    ''' <returns>Returns a TaskPanePage PropertyDescriptor</returns>
    ''' <remarks></remarks>
    Private Function GetPropertyByName(ByVal propertyName As String) As PropertyDescriptor
        ' The lookup is by exact name. A misspelt or renamed property only shows up as an
        ' ArgumentException when that smart tag value is edited.
        Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(m_TaskPanePage)(propertyName)
        If prop Is Nothing Then
            Throw New ArgumentException("Matching TaskPanePage property not found: " & propertyName)
        Else
            Return prop
        End If
    End Function

    ''' <summary>
    ''' Returns the sorted list of smart tag action items.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetSortedActionItems() As DesignerActionItemCollection
        Dim items As DesignerActionItemCollection = New DesignerActionItemCollection()

        ' The header text uses the site name, so this list only works while the page is sited in a
        ' designer.
        items.Add(New DesignerActionHeaderItem(m_TaskPanePage.Site.Name + " Actions", "TaskPanePageActions"))

        ' The third argument of each item is its category. Items sharing "MenuAppearance" or
        ' "PanePageAppearance" are grouped under the header with the same category.
        items.Add(New DesignerActionHeaderItem("TaskPane Menu", "MenuAppearance"))
        items.Add(New DesignerActionTextItem("Controls the appearance of the TaskPane dropdown menu", "MenuAppearance"))
        items.Add(New DesignerActionPropertyItem("Caption", "Caption", "MenuAppearance", "The text that appears on the TaskPane dropdown menu"))
        items.Add(New DesignerActionPropertyItem("CaptionImage", "Caption Image", "MenuAppearance", "The image that appears on the TaskPane dropdown menu"))
        items.Add(New DesignerActionHeaderItem("Appearance", "PanePageAppearance"))
        items.Add(New DesignerActionTextItem("Properties that affect how the control looks", "PanePageAppearance"))
        items.Add(New DesignerActionPropertyItem("RenderMode", "RenderMode", "PanePageAppearance", "Specifies the painting style applied to the background in a control."))
        items.Add(New DesignerActionPropertyItem("GradientHighColor", "GradientHighColor", "PanePageAppearance", "Sets the gradient high (lighter) color for the control."))
        items.Add(New DesignerActionPropertyItem("GradientLowColor", "GradientLowColor", "PanePageAppearance", "Sets the gradient low (darker) color for the control."))
        items.Add(New DesignerActionPropertyItem("GradientMode", "GradientMode", "PanePageAppearance", "Specifies the direction of a linear gradient."))

        Return items
    End Function

End Class 'TaskPanePageActionList

''' <summary>
''' Designer for the TaskPanePage class.  Allows adding of controls and sets various properties regarding the look and DesignerActionList for the page.
''' </summary>
''' <remarks></remarks>
Public Class TaskPanePageDesigner
    Inherits ParentControlDesigner

    ''' <summary>
    ''' Created lazily in ActionLists and reused, so the smart tag panel always gets the same list
    ''' instance.
    ''' </summary>
    Private m_actionLists As DesignerActionListCollection
    Private Const WM_PAINT As Integer = &HF ' Windows WM_PAINT message

    ''' <summary>
    ''' CanBeParentedTo restricts where the TaskPanePage control can be dropped
    ''' </summary>
    ''' <param name="parentDesigner">The parent designer where the TaskPanePageDesigner wants to be parented</param>
    ''' <returns>Returns true if the parent is a TaskPaneDesigner.  Otherwise false.</returns>
    ''' <remarks></remarks>
    Public Overrides Function CanBeParentedTo(ByVal parentDesigner As System.ComponentModel.Design.IDesigner) As Boolean
        ' A page may only sit inside a TaskPane. Dropping it onto a form or any other container is
        ' refused.
        Return TypeOf parentDesigner Is TaskPaneDesigner
    End Function 'CanBeParentedTo

    ''' <summary>
    ''' EnableDragRect is overridden so that we do not show the dotted selection rectangle when the control is selected.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Always returns false</returns>
    ''' <remarks></remarks>
    Protected Overloads Overrides ReadOnly Property EnableDragRect() As Boolean
        Get
            Return False
        End Get
    End Property 'EnableDragRect

    ''' <summary>
    ''' OnPaintAdornments is responsible for calling additional paint methods that will be painted last and therefore onto the surface of the displayed control
    ''' </summary>
    ''' <param name="pe">PaintEventArgs</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaintAdornments(ByVal pe As System.Windows.Forms.PaintEventArgs)
        '-- The following call is the only change needed to the base OnPaint method to obtain the 
        '-- original selected designer look
        MyBase.OnPaintAdornments(pe)

        '-- Paint additional designer information on the control's surface
        PaintDesignerInfo(pe.Graphics)

    End Sub 'OnPaintAdornments

    '''<summary>
    ''' SelectionRules gets or sets the SelectionRules for the designer.  In this case we want to ensure that the TaskPanePage is NOT moveable or resizeable.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns SelectionRules.Locked</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property SelectionRules() As System.Windows.Forms.Design.SelectionRules
        Get
            ' Locked stops the page from being dragged or resized. Its bounds come from docking,
            ' because the Dock setter always forces Fill.
            Return System.Windows.Forms.Design.SelectionRules.Locked
        End Get
    End Property

    ''' <summary>
    ''' OnDragOver is overridden to ensure that if a control is dropped onto the navigation area, a drop (child drop) is not allowed
    ''' </summary>
    ''' <param name="de">DragEventArgs</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnDragOver(ByVal de As System.Windows.Forms.DragEventArgs)
        ' The base call sets the default effect first. That effect is overridden only when the
        ' pointer is over the navigation button panel.
        MyBase.OnDragOver(de)

        ' de.X and de.Y are screen coordinates, which is what GetHitTest expects.
        If Me.GetHitTest(New Point(de.X, de.Y)) Then
            de.Effect = DragDropEffects.None
        End If
    End Sub 'OnDragOver

    ''' <summary>
    ''' GetHitTest is overridden to enable tracking of the navigation and tool button areas
    ''' </summary>
    ''' <param name="point">Current mouse position</param>
    ''' <returns>Returns true if we are actually tracking any designer object that requires it</returns>
    ''' <remarks></remarks>
    Protected Overloads Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
        ' The parent is read on every call, so the test follows whichever pane currently holds the
        ' page.
        Dim thisPane As TaskPane = TryCast(Me.Control.Parent, TaskPane)

        '-- Do not track if we are not in a TaskPane
        If Not thisPane Is Nothing Then
            ' The screen point is converted to panel coordinates before testing. Returning True
            ' also lets mouse input over the navigation buttons reach them at design time.
            Return thisPane.pnlNavButtons.ClientRectangle.Contains(thisPane.pnlNavButtons.PointToClient(point))
        End If

        Return False

    End Function 'GetHitTest

    ''' <summary>
    ''' Overrides the PostFilterProperties method to hide the properties that are not used
    ''' </summary>
    ''' <param name="properties"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub PostFilterProperties(ByVal properties As System.Collections.IDictionary)
        ' Removing entries after the base call works on the final property set.
        MyBase.PostFilterProperties(properties)

        properties.Remove("Anchor")
        properties.Remove("AntiAlias")
        properties.Remove("BackColor")
        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("GenerateMember")
        properties.Remove("ImeMode")
        properties.Remove("Locked")
        properties.Remove("Margin")
        properties.Remove("MaximumSize")
        properties.Remove("MinimumSize")
        properties.Remove("Modifiers")
        properties.Remove("TabIndex")
        properties.Remove("TabStop")
        properties.Remove("Text")

    End Sub 'PostFilterProperties

    ''' <summary>
    ''' Hides the change events that match the properties removed above, so the event grid offers no
    ''' handlers for properties the page no longer exposes.
    ''' </summary>
    Protected Overrides Sub PostFilterEvents(ByVal events As System.Collections.IDictionary)
        MyBase.PostFilterEvents(events)

        events.Remove("BackColorChanged")
        events.Remove("BackgroundImageChanged")
        events.Remove("BackgroundImageLayoutChanged")
        events.Remove("TextChanged")


    End Sub

    ''' <summary>
    ''' Overrides the ActionLists property to provide a DesignerActionList for the Caption and CaptionImage properties
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ActionLists() As System.ComponentModel.Design.DesignerActionListCollection
        Get
            ' Built once per designer and cached, so the same list is returned on each request.
            If (m_actionLists Is Nothing) Then
                m_actionLists = New DesignerActionListCollection()
                ' The cast assumes this designer is only attached to TaskPanePage, as the Designer
                ' attribute on that class arranges.
                m_actionLists.Add(New TaskPanePageActionList(CType(Control, TaskPanePage)))
            End If
            Return m_actionLists
        End Get
    End Property


#Region " Paint Support Methods "

    '''<summary>
    ''' Paint the designer information (hatched border, navigation area line and caption text) onto the control
    '''</summary>
    ''' <param name="g">Graphics object used for painting</param>
    '''<remarks></remarks>
    Private Sub PaintDesignerInfo(ByVal g As Graphics)
        Dim designText As String
        Dim fontTextFormatFlags As TextFormatFlags
        Dim infoFont As Font
        Dim infoText As String

        '-- Parameters
        Dim hatchWidth As Integer = 5

        '-- Paint a hatched rectangle around the control's ClientRectangle
        Using hb As New HatchBrush(HatchStyle.LightUpwardDiagonal, Color.DimGray, Color.Transparent)
            Using p As New Pen(hb, hatchWidth)
                ' The 5-pixel pen is centred on the rectangle edge, so the outer part of the
                ' hatched border falls outside the client area and is clipped.
                g.DrawRectangle(p, Control.ClientRectangle)

                '-- Draw the NavButton area line under control
                Dim navAreaLine(2) As Point
                ' The three points trace the bottom and right edges of the navigation area, 2
                ' pixels below it. For a 200 x 30 area the line runs (0,32) to (200,32) to
                ' (200,0).
                navAreaLine(0) = New Point(0, TaskPane.NavigationAreaSize.Height + 2)
                navAreaLine(1) = New Point(TaskPane.NavigationAreaSize.Width, TaskPane.NavigationAreaSize.Height + 2)
                navAreaLine(2) = New Point(TaskPane.NavigationAreaSize.Width, 0)
                g.DrawLines(p, navAreaLine)

            End Using
        End Using

        ' The site name is the fallback label. A non-empty Caption replaces it.
        designText = "[" & Control.Site.Name & "]"
        If CType(Control, TaskPanePage).Caption.Length > 0 Then _
            designText = "[" & CType(Control, TaskPanePage).Caption & "]"

        '-- Display the info headers: TaskPaneControl designer information
        infoText = designText & Environment.NewLine & "Drop Controls Here"
        ' Text is centred both ways with word wrap, so the label stays inside the client rectangle
        ' on narrow pages.
        fontTextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak
        ' The label is always 18-point bold in the control's font family, whatever the control's
        ' own font size.
        infoFont = New Font(Control.Font.FontFamily, 18, FontStyle.Bold, GraphicsUnit.Point)

        ' DimGray matches the hatch colour, so the label and the border read as one designer
        ' overlay.
        TextRenderer.DrawText(g, infoText, infoFont, Control.ClientRectangle, Color.DimGray, fontTextFormatFlags)
        infoFont.Dispose()

    End Sub

#End Region

End Class 'TaskPanePageDesigner
