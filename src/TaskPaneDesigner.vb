Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design

''' <summary>
''' Smart-tag list for the TaskPane, offering Dock and an action that adds a page.
''' </summary>
Public Class TaskPaneActionList
    Inherits DesignerActionList

    Private m_TaskPane As TaskPane

    ''' <summary>
    ''' Constructor that takes the TaskPane whose properties are set through the smart tag
    ''' </summary>
    ''' <param name="argPane">The TaskPane for which we are setting properties</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal argPane As TaskPane)
        MyBase.New(argPane)
        m_TaskPane = argPane
    End Sub

    Public Property Dock() As DockStyle
        Get
            Return m_TaskPane.Dock
        End Get
        Set(ByVal value As DockStyle)
            ' Set through the descriptor so the designer records the change for undo and
            ' serialization.
            GetPropertyByName("Dock").SetValue(m_TaskPane, value)
        End Set
    End Property

    Private Function GetPropertyByName(ByVal propertyName As String) As PropertyDescriptor
        Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(m_TaskPane)(propertyName)
        If prop Is Nothing Then
            Throw New ArgumentException("Matching TaskPane property not found: " & propertyName)
        Else
            Return prop
        End If
    End Function
    Public Overrides Function GetSortedActionItems() As System.ComponentModel.Design.DesignerActionItemCollection
        Dim items As DesignerActionItemCollection = New DesignerActionItemCollection()

        ' "handleAddPage" must match the method name below, because the designer finds it by name.
        ' The final False keeps it off the verb list, since TaskPaneDesigner.Verbs already adds
        ' its own "Add Task Page" verb.
        items.Add(New DesignerActionMethodItem(Me, "handleAddPage", "Add TaskPane Page", "Actions", "Adds a new TaskPanePage to the TaskPane", False))
        items.Add(New DesignerActionPropertyItem("Dock", "Dock", "Appearance", "Docking position of the TaskPane"))

        Return items
    End Function

    ''' <summary>
    ''' Mirrors TaskPaneDesigner.handleAddPage; a change to one should be made to the other.
    ''' </summary>
    Private Sub handleAddPage()
        Dim designerHost As IDesignerHost
        Dim changeService As IComponentChangeService
        Dim transaction As DesignerTransaction
        Dim newPage As TaskPanePage

        ' The services come from the pane's site, as DesignerActionList.GetService gives them on
        ' .NET; Mono's GetService returns Nothing.
        designerHost = CType(m_TaskPane.Site.GetService(GetType(IDesignerHost)), IDesignerHost)
        changeService = CType(m_TaskPane.Site.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        ' The transaction groups creating the page and adding it, so one undo reverts both.
        transaction = designerHost.CreateTransaction("Add Task Page")
        ' CreateComponent sites the new page and gives it a designer name.
        newPage = CType(designerHost.CreateComponent(GetType(TaskPanePage)), TaskPanePage)

        ' Notify the change service 
        changeService.OnComponentChanging(m_TaskPane, Nothing)
        ' Modify the component
        m_TaskPane.TaskPanePages.Add(newPage)
        ' Notify the change service
        changeService.OnComponentChanged(m_TaskPane, Nothing, Nothing, Nothing)
        transaction.Commit()
    End Sub

End Class 'TaskPaneActionList

''' <summary>
''' Designer for TaskPane. Child controls go into pages, never into the pane itself.
''' </summary>
Public Class TaskPaneDesigner
    Inherits ParentControlDesigner

    ''' <summary>
    ''' Created lazily in ActionLists and reused.
    ''' </summary>
    Private m_actionLists As DesignerActionListCollection

    ''' <summary>
    ''' Initialize assigns event handlers for the Pane.SelectedIndexChanged event
    ''' </summary>
    ''' <param name="component"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
        MyBase.Initialize(component)
        ' Keeps the designer selection on whichever page the pane switches to.
        AddHandler Pane.SelectedIndexChanged, AddressOf Me.SelectedPageChanged
    End Sub 'Initialize

    ''' <summary>
    ''' Pane property provides access to the TaskPane control being designed
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns the TaskPane control being designed</returns>
    ''' <remarks></remarks>
    Private ReadOnly Property Pane() As TaskPane
        Get
            Return CType(Me.Control, TaskPane)
        End Get
    End Property

    ''' <summary>
    '''  Handles Pane.SelectedIndexChanged and also selects the designer window for SelectedPage
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SelectedPageChanged(ByVal sender As Object, ByVal e As EventArgs)
        '-- Sync up the designer so the currently active page is selected
        Dim host As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim selService As ISelectionService = DirectCast(host.GetService(GetType(ISelectionService)), ISelectionService)
        ' Selecting the page makes the property grid and smart tag follow the page now shown.
        selService.SetSelectedComponents(New Object() {Pane.SelectedPage}) 'To select a set of objects 
    End Sub 'SelectedPageChanged

    ''' <summary>
    ''' CanParent is overridden to ensure that any control are placed into a child TaskPanePage and not the TaskPane itself
    ''' </summary>
    ''' <param name="control">The Control being dropped onto the TaskPane</param>
    ''' <returns>Returns false.  Controls must be placed into the TaskPanePage.Controls container instead</returns>
    ''' <remarks></remarks>
    Public Overrides Function CanParent(ByVal control As System.Windows.Forms.Control) As Boolean
        ' Refusing every control forces drops into a TaskPanePage, whose designer accepts them.
        Return (False)
    End Function

    ''' <summary>
    ''' CanParent is overridden to ensure that any control are placed into a child TaskPanePage and not the TaskPane itself
    ''' </summary>
    ''' <param name="controlDesigner">The Control being dropped onto the TaskPane</param>
    ''' <returns>Returns false.  ControlDesigners must be placed into the TaskPanePage.Controls container instead</returns>
    ''' <remarks></remarks>
    Public Overrides Function CanParent(ByVal controlDesigner As System.Windows.Forms.Design.ControlDesigner) As Boolean
        Return (False)
    End Function

    ''' <summary>
    ''' OnDragOver is overridden to ensure that a control cannot be dropped directly onto the TaskPane
    ''' </summary>
    ''' <param name="de">DragEventArgs</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnDragOver(ByVal de As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragOver(de)
        ' Set after the base call so no drop effect is ever shown over the pane itself.
        de.Effect = DragDropEffects.None
    End Sub 'OnDragOver

    ''' <summary>
    ''' GetHitTest is overridden to enable tracking of the navigation and tool button areas
    ''' </summary>
    ''' <param name="point">Current mouse position</param>
    ''' <returns>Returns true if we are actually tracking any designer object that requires it</returns>
    ''' <remarks></remarks>
    Protected Overloads Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
        '-- Cast the control being designed to a TaskPane
        Dim thisPane As TaskPane = TryCast(Me.Control, TaskPane)

        '-- If this is not a TaskPane, exit
        If thisPane Is Nothing Then Return False

        ' The point is in screen coordinates. Navigation buttons are controls, so each is tested
        ' against its own client rectangle. Tool strip buttons are items whose Bounds are in
        ' toolStripToolsButtons coordinates, so the point is converted to that strip. Disabled
        ' buttons are skipped so clicks on them stay with the designer. Returning True passes the
        ' click to the control at design time.
        If thisPane.btnNavBack.Enabled AndAlso thisPane.btnNavBack.ClientRectangle.Contains(thisPane.btnNavBack.PointToClient(point)) Then
            Return True
        ElseIf thisPane.btnNavForward.Enabled AndAlso thisPane.btnNavForward.ClientRectangle.Contains(thisPane.btnNavForward.PointToClient(point)) Then
            Return True
        ElseIf thisPane.btnNavHome.Enabled AndAlso thisPane.btnNavHome.ClientRectangle.Contains(thisPane.btnNavHome.PointToClient(point)) Then
            Return True
        ElseIf thisPane.btnToolBack.Enabled AndAlso thisPane.btnToolBack.Bounds.Contains(thisPane.toolStripToolsButtons.PointToClient(point)) Then
            Return True
        ElseIf thisPane.btnToolForward.Enabled AndAlso thisPane.btnToolForward.Bounds.Contains(thisPane.toolStripToolsButtons.PointToClient(point)) Then
            Return True
        ElseIf thisPane.btnToolTaskTools.Enabled AndAlso thisPane.btnToolTaskTools.Bounds.Contains(thisPane.toolStripToolsButtons.PointToClient(point)) Then
            Return True
        ElseIf thisPane.btnClose.Enabled AndAlso thisPane.btnClose.Bounds.Contains(thisPane.toolStripToolsButtons.PointToClient(point)) Then
            Return True
        End If

        Return False

    End Function 'GetHitTest

    ''' <summary>
    ''' Overrides the PreFilterProperties method to hide the properties that are not used
    ''' </summary>
    ''' <param name="properties"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
        ' These properties are removed here so they do not appear in the property grid for the
        ' pane.
        MyBase.PreFilterProperties(properties)

        '-- Remove properties that we do not want to show in the designer
        properties.Remove("AllowDrop")
        properties.Remove("AutoScroll")
        properties.Remove("AutoSize")
        properties.Remove("AutoSizeMode")
        properties.Remove("ContextMenuStrip")

    End Sub 'PreFilterProperties

    ''' <summary>
    ''' Overrides the ActionLists property to provide a DesignerActionList for the TaskPane
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ActionLists() As System.ComponentModel.Design.DesignerActionListCollection
        Get
            If (m_actionLists Is Nothing) Then
                m_actionLists = New DesignerActionListCollection()
                ' The cast assumes this designer is only attached to TaskPane.
                m_actionLists.Add(New TaskPaneActionList(CType(Control, TaskPane)))
            End If
            Return m_actionLists
        End Get
    End Property

    ''' <summary>
    ''' Overrides the Verbs property to ensure that the SmartTags are able to be manipulated in the UI
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            ' Initialize the control's designer verbs collection.
            Dim verbCollection As DesignerVerbCollection = New DesignerVerbCollection()
            ' A new verb collection is built on every read. The verb runs handleAddPage below.
            verbCollection.Add(New DesignerVerb("Add Task Page", AddressOf handleAddPage))
            Return verbCollection
        End Get
    End Property

    ''' <summary>
    ''' A handler method which is linked to the custom designer menu verb added in Verbs.
    ''' </summary>
    ''' <param name="sender">Smart tag options</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks></remarks>
    Private Sub handleAddPage(ByVal sender As Object, ByVal e As EventArgs)
        Dim designerHost As IDesignerHost
        Dim changeService As IComponentChangeService
        Dim transaction As DesignerTransaction
        Dim newPage As TaskPanePage

        designerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
        changeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
        ' The transaction groups creating the page and adding it, so one undo reverts both.
        transaction = designerHost.CreateTransaction("Add Task Page")
        newPage = CType(designerHost.CreateComponent(GetType(TaskPanePage)), TaskPanePage)

        ' Notify the change service 
        changeService.OnComponentChanging(Pane, Nothing)
        ' Modify the component
        Pane.TaskPanePages.Add(newPage)
        ' Notify the change service
        changeService.OnComponentChanged(Pane, Nothing, Nothing, Nothing)
        transaction.Commit()
    End Sub

End Class 'TaskPaneDesigner
