Imports System.Reflection

''' <summary>
''' The Windows Forms designer host's part, and no more: a DesignSurface whose root form holds a
''' TaskPane, a list of the design's components that selects and follows the selection, a property
''' grid that follows the selection, a menu of the selected component's verbs
''' and action-list methods, and a second property grid on its first action list in place of the
''' smart-tag panel.
''' </summary>
Public Class DesignHost

    Public ReadOnly Window As New Form With {.Text = "TaskPane design mode", .ClientSize = New Size(900, 560)}
    Public ReadOnly Surface As DesignSurface
    Public ReadOnly Host As IDesignerHost
    Public ReadOnly Pane As TaskPane
    Private ReadOnly m_Selection As ISelectionService
    Public ReadOnly Actions As New ToolStripMenuItem("Actions")
    Private ReadOnly m_Components As New ComboBox With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly m_PropertyGrid As New PropertyGrid With {.Dock = DockStyle.Fill}
    Public ReadOnly SmartTagGrid As New PropertyGrid With {.Dock = DockStyle.Bottom, .Height = 240, .ToolbarVisible = False}

    Public Sub New()
        Dim services As New ServiceContainer
        services.AddService(GetType(INameCreationService), New NameCreationService)
        Surface = New DesignSurface(services)
        Surface.BeginLoad(GetType(Form))
        Host = DirectCast(Surface.GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim root As Form = DirectCast(Host.RootComponent, Form)
        root.ClientSize = New Size(300, 420)
        Pane = DirectCast(Host.CreateComponent(GetType(TaskPane)), TaskPane)
        Pane.Dock = DockStyle.Fill
        root.Controls.Add(Pane)

        Dim view As Control = DirectCast(Surface.View, Control)
        view.Dock = DockStyle.Fill
        Dim side As New Panel With {.Dock = DockStyle.Right, .Width = 320}
        side.Controls.Add(m_PropertyGrid)
        side.Controls.Add(SmartTagGrid)
        side.Controls.Add(m_Components)
        Dim menu As New MenuStrip
        menu.Items.Add(Actions)
        Window.Controls.Add(view)
        Window.Controls.Add(side)
        Window.Controls.Add(menu)
        Window.MainMenuStrip = menu

        m_Selection = DirectCast(Surface.GetService(GetType(ISelectionService)), ISelectionService)
        AddHandler m_Selection.SelectionChanged, AddressOf SelectionChanged
        Dim changes As IComponentChangeService = DirectCast(Surface.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        AddHandler changes.ComponentAdded, Sub(s, args) FillComponentList(Nothing)
        AddHandler changes.ComponentRemoved, Sub(s, args) FillComponentList(args.Component)
        AddHandler m_Components.SelectionChangeCommitted, Sub(s, args) m_Selection.SetSelectedComponents(New Object() {Host.Container.Components(CStr(m_Components.SelectedItem))})
        FillComponentList(Nothing)
        m_Selection.SetSelectedComponents(New Object() {Pane})
    End Sub

    ''' <summary>
    ''' Fills the component list again by site name, leaving out a component that is being removed.
    ''' </summary>
    Private Sub FillComponentList(ByVal removed As IComponent)
        m_Components.Items.Clear()
        For Each component As IComponent In Host.Container.Components
            If component IsNot removed Then m_Components.Items.Add(component.Site.Name)
        Next
        ShowSelection()
    End Sub

    Private Sub ShowSelection()
        Dim component As IComponent = TryCast(m_Selection.PrimarySelection, IComponent)
        m_Components.SelectedItem = If(component Is Nothing OrElse component.Site Is Nothing, Nothing, component.Site.Name)
    End Sub

    Private Sub SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim component As IComponent = TryCast(m_Selection.PrimarySelection, IComponent)
        m_PropertyGrid.SelectedObject = component
        ShowSelection()
        Actions.DropDownItems.Clear()
        SmartTagGrid.SelectedObject = Nothing
        Dim designer As ComponentDesigner = If(component Is Nothing, Nothing, TryCast(Host.GetDesigner(component), ComponentDesigner))
        If designer Is Nothing Then Exit Sub
        For Each verb As DesignerVerb In designer.Verbs
            Dim chosen As DesignerVerb = verb
            Actions.DropDownItems.Add(verb.Text, Nothing, Sub(s, args) chosen.Invoke())
        Next
        For Each list As DesignerActionList In designer.ActionLists
            Dim owner As DesignerActionList = list
            For Each item As DesignerActionItem In list.GetSortedActionItems()
                ' Mono leaves DesignerActionMethodItem.Invoke unimplemented, so the host calls the
                ' list's method by its name, as the smart-tag panel does.
                Dim method As DesignerActionMethodItem = TryCast(item, DesignerActionMethodItem)
                If method IsNot Nothing Then Actions.DropDownItems.Add(method.DisplayName, Nothing, Sub(s, args) owner.GetType().GetMethod(method.MemberName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(owner, Nothing))
            Next
        Next
        If designer.ActionLists.Count > 0 Then SmartTagGrid.SelectedObject = designer.ActionLists(0)
    End Sub

    ''' <summary>
    ''' Names new components as a designer does: the type name and the first number not yet taken.
    ''' </summary>
    Private Class NameCreationService
        Implements INameCreationService

        Public Function CreateName(ByVal container As IContainer, ByVal dataType As Type) As String Implements INameCreationService.CreateName
            Dim number As Integer = 1
            Do While container.Components(dataType.Name & number) IsNot Nothing
                number += 1
            Loop
            Return dataType.Name & number
        End Function

        Public Function IsValidName(ByVal name As String) As Boolean Implements INameCreationService.IsValidName
            Return Not String.IsNullOrEmpty(name) AndAlso Char.IsLetter(name(0))
        End Function

        Public Sub ValidateName(ByVal name As String) Implements INameCreationService.ValidateName
            If Not IsValidName(name) Then Throw New ArgumentException("Not a valid name: " & name)
        End Sub

    End Class

End Class
