Imports System.Reflection
Imports System.Windows.Forms.Design

''' <summary>
''' Jobs 11 to 17: the designers, loaded by the example's design mode, which does the designer host's part.
''' </summary>
Public Class DesignTimeTests

    ''' <summary>
    ''' Each test builds its own DesignHost and shows its window before working. This means the
    ''' surface, the pane and its pages exist and are laid out when the tests take screen points
    ''' with PointToScreen. Each test disposes the window at its end.
    ''' </summary>
    Private Shared Function OpenDesigner() As DesignHost
        Dim designer As New DesignHost
        designer.Window.Show()
        Return designer
    End Function

    ''' <summary>
    ''' DirectCast throws if the component's designer is no ComponentDesigner. Callers also narrow
    ''' the result to ParentControlDesigner implicitly, which throws at run time if the designer is
    ''' of another kind.
    ''' </summary>
    Private Shared Function Designer(ByVal host As DesignHost, ByVal component As IComponent) As ComponentDesigner
        Return DirectCast(host.Host.GetDesigner(component), ComponentDesigner)
    End Function

    ''' <summary>
    ''' Finds the non-public instance method, declared on the target's type or inherited, whose
    ''' parameter types equal the run-time types of args. For example, CallProtected(d,
    ''' "GetHitTest", point) binds GetHitTest(Point). With no such overload GetMethod gives Nothing
    ''' and Invoke throws, and a Nothing argument already fails in GetType.
    ''' </summary>
    Private Shared Function CallProtected(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim method As MethodInfo = target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, Array.ConvertAll(args, Function(a) a.GetType()), Nothing)
        Return method.Invoke(target, args)
    End Function

    ''' <summary>
    ''' Right and Bottom are exclusive, and the scan stops at the first pixel whose alpha is above
    ''' zero. A new Bitmap starts fully transparent, so any painted pixel counts, and an empty area
    ''' gives False.
    ''' </summary>
    Private Shared Function Inked(ByVal bitmap As Bitmap, ByVal area As Rectangle) As Boolean
        For y As Integer = area.Top To area.Bottom - 1
            For x As Integer = area.Left To area.Right - 1
                If bitmap.GetPixel(x, y).A > 0 Then Return True
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Goes through the host's ISelectionService, so DesignHost's SelectionChanged handler rebuilds
    ''' the Actions menu and SmartTagGrid for this component before the caller reads them.
    ''' </summary>
    Private Shared Sub SelectComponent(ByVal host As DesignHost, ByVal component As Object)
        DirectCast(host.Host.GetService(GetType(ISelectionService)), ISelectionService).SetSelectedComponents(New Object() {component})
    End Sub

    ''' <summary>
    ''' Selects the pane and clicks the first of its actions, the "Add Task Page" verb.
    ''' </summary>
    Private Shared Function AddPage(ByVal host As DesignHost) As TaskPanePage
        ' The pane is reselected first because a click may leave another component selected. Index
        ' 0 then holds the pane's first verb, since DesignHost adds verbs ahead of action-list
        ' methods. The new page is taken to be the last in TaskPanePages.
        SelectComponent(host, host.Pane)
        host.Actions.DropDownItems(0).PerformClick()
        Return host.Pane.TaskPanePages(host.Pane.TaskPanePages.Count - 1)
    End Function

    <Fact>
    Public Sub TheVerbAndTheSmartTagAddANamedSitedPageInOneTransaction()
        Dim host As DesignHost = OpenDesigner()
        Dim transactions As New List(Of String)
        Dim changes As IComponentChangeService = DirectCast(host.Host.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        ' The three handlers log, in order, each transaction's description when it opens, each
        ' added component's name with whether a transaction is open, and whether each transaction
        ' was committed.
        AddHandler host.Host.TransactionOpened, Sub(s, e) transactions.Add(host.Host.TransactionDescription)
        AddHandler changes.ComponentAdded, Sub(s, e) transactions.Add(e.Component.Site.Name & " added in transaction " & host.Host.InTransaction)
        AddHandler host.Host.TransactionClosed, Sub(s, e) transactions.Add("committed " & e.TransactionCommitted)
        ' With the pane selected, the menu holds exactly its verb followed by its one smart-tag
        ' method.
        Assert.Equal(New String() {"Add Task Page", "Add TaskPane Page"}, host.Actions.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
        host.Actions.DropDownItems(0).PerformClick()
        ' Reselects the pane so that item 1 is again the pane's smart-tag method when it is
        ' clicked.
        SelectComponent(host, host.Pane)
        host.Actions.DropDownItems(1).PerformClick()

        Assert.Equal(2, host.Pane.TaskPanePages.Count)
        Dim second As TaskPanePage = host.Pane.TaskPanePages(1)
        ' NameCreationService gives the type name plus the first free number. TaskPanePage1 is
        ' taken by the first page, so the second gets TaskPanePage2, which is also its key in the
        ' container.
        Assert.Equal("TaskPanePage2", second.Site.Name)
        Assert.Same(second, host.Host.Container.Components("TaskPanePage2"))
        ' A new page takes its site name as its caption, and the tool strip's caption button shows
        ' the page just added.
        Assert.Equal("TaskPanePage2", second.Caption)
        Assert.Same(host.Pane, second.Parent)
        Assert.Equal("TaskPanePage2", host.Pane.btnToolTaskTools.Text)
        ' The verb and the smart-tag method each open a transaction with the same description, add
        ' the page inside it and commit it. So the log repeats the same three entries once per
        ' page.
        Assert.Equal(New String() {"Add Task Page", "TaskPanePage1 added in transaction True", "committed True", "Add Task Page", "TaskPanePage2 added in transaction True", "committed True"}, transactions)
        host.Window.Dispose()
    End Sub

    <Fact>
    Public Sub SmartTagsSetTheirPropertiesThroughTheDesigner()
        Dim host As DesignHost = OpenDesigner()
        Dim page As TaskPanePage = AddPage(host)
        Dim changed As New List(Of String)
        Dim changes As IComponentChangeService = DirectCast(host.Host.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        ' Subscribing only after AddPage keeps the changes made while creating the page out of the
        ' list.
        AddHandler changes.ComponentChanged, Sub(s, e) changed.Add(e.Member.Name)

        SelectComponent(host, host.Pane)
        ' SmartTagGrid shows the selected component's first action list. paneTag is Object, so
        ' each property set below is late bound to that action list by name.
        Dim paneTag As Object = host.SmartTagGrid.SelectedObject
        paneTag.Dock = DockStyle.Left
        Assert.Equal(DockStyle.Left, host.Pane.Dock)

        SelectComponent(host, page)
        Dim pageTag As Object = host.SmartTagGrid.SelectedObject
        Dim image As New Bitmap(16, 16)
        pageTag.Caption = "Tools"
        pageTag.CaptionImage = image
        pageTag.GradientHighColor = Color.Red
        pageTag.GradientLowColor = Color.Blue
        pageTag.GradientMode = Drawing2D.LinearGradientMode.Horizontal
        pageTag.RenderMode = Ascend.Windows.Forms.RenderMode.Glass
        Assert.Equal("Tools", host.Pane.btnToolTaskTools.Text)
        Assert.Same(image, page.MenuItem.Image)
        Assert.Equal(Color.Red, page.GradientHighColor)
        Assert.Equal(Color.Blue, page.GradientLowColor)
        Assert.Equal(Drawing2D.LinearGradientMode.Horizontal, page.GradientMode)
        Assert.Equal(Ascend.Windows.Forms.RenderMode.Glass, page.RenderMode)
        ' Each smart-tag set raises exactly one ComponentChanged naming the property, in the order
        ' the properties were set. So every change made through an action list reaches the
        ' component change service.
        Assert.Equal(New String() {"Dock", "Caption", "CaptionImage", "GradientHighColor", "GradientLowColor", "GradientMode", "RenderMode"}, changed)
        host.Window.Dispose()
    End Sub

    <Fact>
    Public Sub TheDesignerSelectsThePageThePaneSwitchesTo()
        Dim host As DesignHost = OpenDesigner()
        Dim first As TaskPanePage = AddPage(host)
        AddPage(host)
        Dim selection As ISelectionService = DirectCast(host.Host.GetService(GetType(ISelectionService)), ISelectionService)
        host.Pane.SelectedIndex = 0
        Assert.Same(first, selection.PrimarySelection)
        host.Window.Dispose()
    End Sub

    <Fact>
    Public Sub ControlsGoIntoPagesAndPagesIntoPanesOnly()
        Dim host As DesignHost = OpenDesigner()
        Dim page As TaskPanePage = AddPage(host)
        Dim paneDesigner As ParentControlDesigner = Designer(host, host.Pane)
        Dim pageDesigner As ParentControlDesigner = Designer(host, page)
        Dim formDesigner As IDesigner = host.Host.GetDesigner(host.Host.RootComponent)
        ' The pane's designer accepts neither a plain control nor a page's designer as a child. A
        ' page's designer accepts the pane's designer as its parent but not the form's.
        ' SelectionRules.Locked keeps the page from being moved or resized on the surface.
        Assert.False(paneDesigner.CanParent(New Button))
        Assert.False(paneDesigner.CanParent(pageDesigner))
        Assert.True(pageDesigner.CanBeParentedTo(paneDesigner))
        Assert.False(pageDesigner.CanBeParentedTo(formDesigner))
        Assert.Equal(SelectionRules.Locked, pageDesigner.SelectionRules)

        ' GetHitTest takes screen coordinates. Over the navigation-buttons panel it must return
        ' True so clicks reach the buttons in design mode. Over the page's middle it must return
        ' False so the designer keeps the mouse there.
        Dim overNav As Point = host.Pane.pnlNavButtons.PointToScreen(New Point(2, 2))
        Dim overPage As Point = page.PointToScreen(New Point(page.Width \ 2, page.Height \ 2))
        Assert.True(CallProtected(pageDesigner, "GetHitTest", overNav))
        Assert.False(CallProtected(pageDesigner, "GetHitTest", overPage))
        ' The drag offers every effect and starts with Move. After OnDragOver over the navigation
        ' panel its Effect must be None, so nothing can be dropped onto the buttons.
        Dim drag As New DragEventArgs(New DataObject, 0, overNav.X, overNav.Y, DragDropEffects.All, DragDropEffects.Move)
        CallProtected(pageDesigner, "OnDragOver", drag)
        Assert.Equal(DragDropEffects.None, drag.Effect)
        host.Window.Dispose()
    End Sub

    <Fact>
    Public Sub ClicksReachOnlyTheEnabledNavigationAndToolButtons()
        Dim host As DesignHost = OpenDesigner()
        AddPage(host)
        AddPage(host)
        ' After two pages the test expects the back button to take the click and the forward
        ' button, with no page ahead, not to. The tool strip's caption button must take it too.
        Dim paneDesigner As ParentControlDesigner = Designer(host, host.Pane)
        Dim back As Point = host.Pane.btnNavBack.PointToScreen(New Point(4, 4))
        Dim forward As Point = host.Pane.btnNavForward.PointToScreen(New Point(4, 4))
        Dim tools As Rectangle = host.Pane.btnToolTaskTools.Bounds
        ' The tool button's Bounds are relative to its tool strip, so the point is converted to
        ' the screen through toolStripToolsButtons.
        Dim header As Point = host.Pane.toolStripToolsButtons.PointToScreen(New Point(tools.X + 4, tools.Y + 4))
        Assert.True(CallProtected(paneDesigner, "GetHitTest", back))
        Assert.False(CallProtected(paneDesigner, "GetHitTest", forward))
        Assert.True(CallProtected(paneDesigner, "GetHitTest", header))
        host.Window.Dispose()
    End Sub

    <Fact>
    Public Sub TheDesignersHideTheirFilteredPropertiesAndEvents()
        Dim host As DesignHost = OpenDesigner()
        Dim page As TaskPanePage = AddPage(host)
        ' TypeDescriptor on a sited component sees the properties and events after the design
        ' surface has let the designers filter them. Each name filtered away gives Nothing.
        Dim paneProperties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(host.Pane)
        For Each name As String In {"AllowDrop", "AutoScroll", "AutoSize", "AutoSizeMode", "ContextMenuStrip"}
            Assert.Null(paneProperties(name))
        Next
        Assert.NotNull(paneProperties("StartPane"))
        Dim pageProperties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(page)
        For Each name As String In {"Anchor", "AntiAlias", "BackColor", "BackgroundImage", "BackgroundImageLayout", "ImeMode", "Margin", "MaximumSize", "MinimumSize", "TabIndex", "TabStop", "Text"}
            Assert.Null(pageProperties(name))
        Next
        Assert.NotNull(pageProperties("Caption"))
        Dim pageEvents As EventDescriptorCollection = TypeDescriptor.GetEvents(page)
        For Each name As String In {"BackColorChanged", "BackgroundImageChanged", "BackgroundImageLayoutChanged", "TextChanged"}
            Assert.Null(pageEvents(name))
        Next
        Assert.NotNull(pageEvents("Click"))
        host.Window.Dispose()
    End Sub

    <Fact>
    Public Sub PropertiesAreWrittenOutOnlyWhenTheyDifferFromTheirDefaults()
        Dim host As DesignHost = OpenDesigner()
        Dim page As TaskPanePage = AddPage(host)
        Dim pane As TaskPane = host.Pane
        Dim pageProperties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(page)
        Dim paneProperties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(pane)
        Dim appearance As NavigationPanelAppearance = pane.NavigationPanelAppearance
        Dim appearanceProperties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(appearance)
        ' Mono's CursorConverter reads no names, so Cursor's DefaultValue("Default") is Nothing there
        ' and the nav panel's Cursor is left out.
        Dim written As Func(Of String) = Function() String.Join(",", {pageProperties("Style"), pageProperties("CornerRadius"), pageProperties("CaptionImage"), paneProperties("StartPane"), paneProperties("MinimumSize")}.Where(Function(p) p.ShouldSerializeValue(If(p.ComponentType Is GetType(TaskPane), CObj(pane), page))).Select(Function(p) p.Name)) & ";" & String.Join(",", appearanceProperties.Cast(Of PropertyDescriptor).Where(Function(p) p.Name <> "Cursor" AndAlso p.ShouldSerializeValue(appearance)).Select(Function(p) p.Name).OrderBy(Function(n) n))
        ' written lists, in the array's order, which of five chosen page and pane properties
        ' ShouldSerializeValue would write. After the semicolon it lists the appearance's written
        ' properties, sorted by name. Right after creation only the appearance's Style differs
        ' from its default.
        Assert.Equal(";Style", written())

        page.CaptionImage = New Bitmap(4, 4)
        pane.StartPane = page
        pane.MinimumSize = New Size(120, 80)
        appearance.Alpha = 100
        appearance.CornerRadius = New Ascend.CornerRadius(2)
        page.CornerRadius = New Ascend.CornerRadius(1)
        ' Each changed value now differs from its default and is written, the page's CornerRadius
        ' included, while the page's Style still is not.
        Assert.Equal("CornerRadius,CaptionImage,StartPane,MinimumSize;Alpha,CornerRadius,Style", written())
        page.Style = DisplayStyle.OfficeXP
        ' Once the page's Style is set to OfficeXP, Style is written and CornerRadius is no longer
        ' written, though the radius itself was not set again.
        Assert.Equal("Style,CaptionImage,StartPane,MinimumSize;Alpha,CornerRadius,Style", written())
        host.Window.Dispose()
    End Sub

    <Fact>
    Public Sub APageIsAdornedWithAHatchedBorderAndItsCaptionOrName()
        Dim host As DesignHost = OpenDesigner()
        Dim page As TaskPanePage = AddPage(host)
        Dim pageDesigner As ParentControlDesigner = Designer(host, page)
        ' Paints only the designer's adornments onto a fresh transparent bitmap of the page's
        ' size, so every inked pixel comes from OnPaintAdornments.
        Dim paint As Func(Of Bitmap) = Function()
                                           Dim bitmap As New Bitmap(page.Width, page.Height)
                                           Using g As Graphics = Graphics.FromImage(bitmap)
                                               CallProtected(pageDesigner, "OnPaintAdornments", New PaintEventArgs(g, page.ClientRectangle))
                                           End Using
                                           Return bitmap
                                       End Function
        page.Caption = ""
        Dim named As Bitmap = paint()
        page.Caption = "A much longer caption"
        Dim captioned As Bitmap = paint()
        ' Expects ink in the two leftmost columns below the top 40 pixels, and none a few pixels
        ' further in. It also expects a line within a pixel of NavigationAreaSize.Height + 2 and a
        ' mark at the navigation area's right edge near the top.
        Assert.True(Inked(named, New Rectangle(0, 40, 2, page.Height - 80)))
        Assert.False(Inked(named, New Rectangle(4, 40, 4, 10)))
        Dim navLine As Integer = TaskPane.NavigationAreaSize.Height + 2
        Assert.True(Inked(named, New Rectangle(20, navLine - 1, 40, 3)))
        Assert.True(Inked(named, New Rectangle(TaskPane.NavigationAreaSize.Width - 1, 5, 3, 10)))
        Dim differs As Boolean = False
        ' Every second row between x 10 and width - 10 is compared. One differing pixel is enough
        ' to show that the empty and the long caption paint differently.
        For y As Integer = 0 To page.Height - 1 Step 2
            For x As Integer = 10 To page.Width - 10
                If named.GetPixel(x, y) <> captioned.GetPixel(x, y) Then differs = True
            Next
        Next
        Assert.True(differs)
        host.Window.Dispose()
    End Sub

    <Fact>
    Public Sub DesignModeMouseDownsNavigate()
        Dim host As DesignHost = OpenDesigner()
        AddPage(host)
        AddPage(host)
        AddPage(host)
        ' Control.OnMouseDown is fetched from the base type, and Invoke dispatches virtually, so
        ' each button's own override runs. Since back moves from the third page to index 1, the
        ' presses walk through indexes 1, 0, 1 and 0.
        Dim mouseDown As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, 4, 4, 0)
        mouseDown.Invoke(host.Pane.btnNavBack, New Object() {press})
        Assert.Equal(1, host.Pane.SelectedIndex)
        ' btnToolBack is a ToolStripItem, not a Control, so its OnMouseDown is fetched from
        ' ToolStripItem.
        GetType(ToolStripItem).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(host.Pane.btnToolBack, New Object() {press})
        Assert.Equal(0, host.Pane.SelectedIndex)
        mouseDown.Invoke(host.Pane.btnNavForward, New Object() {press})
        Assert.Equal(1, host.Pane.SelectedIndex)
        mouseDown.Invoke(host.Pane.btnNavHome, New Object() {press})
        Assert.Equal(0, host.Pane.SelectedIndex)
        host.Window.Dispose()
    End Sub

    <Fact>
    Public Sub ADesignModeMouseDownOnCloseShowsCloseClicked()
        Dim host As DesignHost = OpenDesigner()
        Dim shown As New List(Of String)
        ' The close press shows a modal box, and the Invoke below returns only once it closes.
        ' This timer ticks inside that box's message loop, records the string fields of every open
        ' form other than the main window, then closes it. ToList copies the forms first because
        ' closing one changes Application.OpenForms.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub(s, e)
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot host.Window).ToList()
                                        shown.AddRange(box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Select(Function(f) TryCast(f.GetValue(box), String)).Where(Function(t) t IsNot Nothing))
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        Dim press As New MouseEventArgs(MouseButtons.Left, 1, 4, 4, 0)
        GetType(ToolStripItem).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(host.Pane.btnClose, New Object() {press})
        closer.Dispose()
        ' The text "Close Clicked" must be among the recorded fields.
        Assert.Contains("Close Clicked", shown)
        host.Window.Dispose()
    End Sub

End Class
