' Hosts a set of task pages behind a toolbar whose dropdown button lists one menu item per page,
' and shows one page at a time. Changes to TaskPanePages reach TaskPanePagesCollectionChanged,
' which builds or tears down each page's control, menu item and handlers. Every selection path,
' whether a menu click, Back, Next, GoHome, SelectedIndex or SelectedPage, ends in
' SelectTaskPanePage(page). That method checks the menu item, records its dropdown position in
' m_CurrentIndex, and moves the navigation panel onto the page. The caption, dropdown widths and
' the enabled state of the back, forward and home buttons are then recomputed from that index and
' the current CaptionStyle.
#Region " Imports "
Imports Ascend.Windows.Forms
Imports System.ComponentModel
Imports System.ComponentModel.Design
#End Region

<ComponentModel.Designer(GetType(TaskPaneDesigner))> _
Public Class TaskPane

#Region " Events "

    ''' <summary>
    ''' Raised only by a run-time click on the close button; the control does not hide or dispose
    ''' itself, so handlers decide what closing means.
    ''' </summary>
    Public Event TaskPaneCloseClick(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised before every selection attempt; setting Cancel leaves the current page, checks and
    ''' index untouched.
    ''' </summary>
    Public Event SelectedIndexChanging(ByVal sender As Object, ByVal e As CancelEventArgs)
    ''' <summary>
    ''' Raised at the end of a selection, after the index, caption and button states have been
    ''' updated.
    ''' </summary>
    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Fields "

    Friend Const DefaultCornerRadius As Integer = 8

    ''' <summary>
    ''' Shared, so every TaskPane constructed overwrites it with its own navigation panel size and
    ''' all instances see the last one.
    ''' </summary>
    Friend Shared NavigationAreaSize As Size
    ''' <summary>
    ''' The MinimumSize set up by InitializeComponent, used as the floor that the MinimumSize setter
    ''' clamps to.
    ''' </summary>
    Private m_HardMinimumSize As Size
    Private m_NavigationStyle As DisplayStyle = DisplayStyle.Office2003
    Private m_CaptionStyle As DisplayStyle = DisplayStyle.Office2003
    Private m_TaskPanePages As TaskPanePageCollection
    Private m_NavigationPanelAppearance As NavigationPanelAppearance
    ''' <summary>
    ''' Optional page chosen by GoHome; when it is Nothing, GoHome falls back to the first dropdown
    ''' item.
    ''' </summary>
    Private m_HomePane As TaskPanePage
    ''' <summary>
    ''' Holds the position of the selected item in the dropdown, which keeps the order of the page
    ''' collection. SelectedPage uses it to read the collection.
    ''' </summary>
    Private m_CurrentIndex As Integer
    ''' <summary>
    ''' True only while the Clear branch or RemoveTaskPanePage removes page controls, so
    ''' OnControlRemoved does not remove those pages from the collection a second time while the
    ''' collection is changing them.
    ''' </summary>
    Private m_IsClearingCollection As Boolean

#End Region

#Region " Constructor "

    Public Sub New()
        ' The collection must exist before InitializeComponent, whose first resize walks it.
        m_TaskPanePages = New TaskPanePageCollection
        AddHandler m_TaskPanePages.CollectionChanged, AddressOf TaskPanePagesCollectionChanged
        InitializeComponent()
        ' Read right after InitializeComponent, so the floor is whatever that method set rather
        ' than a later user value.
        m_HardMinimumSize = MyBase.MinimumSize
        NavigationAreaSize = pnlNavButtons.Size
        m_NavigationPanelAppearance = New NavigationPanelAppearance(pnlNavButtons)
        ' Goes through the property, which casts the dropdown to ToolStripDropDownMenu, so
        ' InitializeComponent must already have created it.
        ShowImageColumnInDropdown = False
        ' Runs once with no pages, which leaves the caption at its empty-state text.
        UpdateDisplayStyles()
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' The setter goes through SelectTaskPanePage(Integer), so an out-of-range value is silently
    ''' ignored and raises no events.
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            Return m_CurrentIndex
        End Get
        Set(ByVal value As Integer)
            SelectTaskPanePage(value)
        End Set
    End Property

    ''' <summary>
    ''' Reads the collection at the dropdown position, which only gives the right page while
    ''' CreateTaskPanePage keeps both in the same order.
    ''' </summary>
    Public Property SelectedPage() As TaskPanePage
        Get
            If m_CurrentIndex >= 0 AndAlso m_CurrentIndex < m_TaskPanePages.Count Then
                Return m_TaskPanePages.Item(m_CurrentIndex)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As TaskPanePage)
            ' SelectedIndexChanging is raised before the Nothing check, so assigning Nothing still
            ' raises it and then changes nothing.
            SelectTaskPanePage(value)
        End Set
    End Property

    <DefaultValue(GetType(DisplayStyle), "Office2003")> _
     <RefreshProperties(RefreshProperties.All)> _
    Public Property NavigationStyle() As DisplayStyle
        Get
            Return m_NavigationStyle
        End Get
        Set(ByVal Value As DisplayStyle)
            ' The early exit keeps an unchanged value from restyling every page; CaptionStyle has
            ' no such check and always reapplies.
            If m_NavigationStyle = Value Then Exit Property
            m_NavigationStyle = Value
            UpdateDisplayStyles()
        End Set
    End Property

    <DefaultValue(GetType(DisplayStyle), "Office2003")> _
    Public Property CaptionStyle() As DisplayStyle
        Get
            Return m_CaptionStyle
        End Get
        Set(ByVal Value As DisplayStyle)
            m_CaptionStyle = Value
            UpdateDisplayStyles()
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property NavigationPanelAppearance() As NavigationPanelAppearance
        Get
            Return m_NavigationPanelAppearance
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property TaskPanePages() As TaskPanePageCollection
        Get
            Return m_TaskPanePages
        End Get
    End Property

    <Description("Indicates whether the panel should have a border"), DefaultValue(GetType(BorderStyle), "None")> _
    Public Overloads Property BorderStyle() As BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            ' Shadows the base property with Overloads so the new border is followed by a relayout
            ' and a repaint.
            MyBase.BorderStyle = value
            PerformLayout()
            Invalidate()
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property AllowClose() As Boolean
        Get
            Return btnClose.Enabled
        End Get
        Set(ByVal Value As Boolean)
            btnClose.Enabled = Value
        End Set
    End Property

    <DefaultValue(True)> _
    Public Property ShowClose() As Boolean
        Get
            Return btnClose.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Visibility changes which items are Available, and in Office2003 mode that changes
            ' the width left for the dropdown button.
            btnClose.Visible = Value
            UpdateDropdownSize()
        End Set
    End Property

    Private Function ShouldSerializeStartPane() As Boolean
        ' StartPane is only written by the designer when a home page is set.
        Return m_HomePane IsNot Nothing
    End Function

    Public Property StartPane() As TaskPanePage
        Get
            Return m_HomePane
        End Get
        Set(ByVal Value As TaskPanePage)
            m_HomePane = Value
            If m_HomePane IsNot Nothing Then
                ' Tag holds the selected page's menu item, so Home is disabled while the home page
                ' is already showing.
                btnNavHome.Enabled = btnToolTaskTools.Tag IsNot m_HomePane.MenuItem
            Else
                ' With no home page, Home is enabled once anything has been selected;
                ' UpdateNavigationButtonStates instead compares the index with 0.
                btnNavHome.Enabled = btnToolTaskTools.Tag IsNot Nothing
            End If
        End Set
    End Property

    <DefaultValue(False)> _
    Public Property ShowImageColumnInDropdown() As Boolean
        Get
            Return DirectCast(btnToolTaskTools.DropDown, ToolStripDropDownMenu).ShowImageMargin
        End Get
        Set(ByVal Value As Boolean)
            DirectCast(btnToolTaskTools.DropDown, ToolStripDropDownMenu).ShowImageMargin = Value
        End Set
    End Property

    Private Function ShouldSerializeMinimumSize() As Boolean
        ' Serialized only when it differs from the built-in floor.
        Return MyBase.MinimumSize <> m_HardMinimumSize
    End Function

    Public Overrides Property MinimumSize() As Size
        Get
            Return MyBase.MinimumSize
        End Get
        Set(ByVal value As Size)
            ' The comparison uses the raw value before clamping, so a below-floor request still
            ' reaches MyBase after being raised.
            If value = MyBase.MinimumSize Then Exit Property
            ' Each dimension is clamped separately: with a floor of 150×100, a request of 120×200
            ' becomes 150×200.
            If value.Width < m_HardMinimumSize.Width Then
                value.Width = m_HardMinimumSize.Width
            End If
            If value.Height < m_HardMinimumSize.Height Then
                value.Height = m_HardMinimumSize.Height
            End If
            MyBase.MinimumSize = value
        End Set
    End Property

#End Region

#Region " Control Handlers "

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' The toolbar width changes with the control, and in Office2003 mode the dropdown button
        ' fills whatever is left.
        UpdateDropdownSize()
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        ' Added controls, normally pages, go on top in z-order; the toolbar and navigation panel
        ' keep their places. CreateTaskPanePage then moves each page to its collection index.
        If e.Control IsNot toolStripToolsButtons AndAlso e.Control IsNot pnlNavButtons Then
            e.Control.BringToFront()
        End If
    End Sub

    Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
        'This check forces us not to reenter when
        'we try to remove the Page controls from the non
        'TaskPane version of the control
        MyBase.OnControlRemoved(e)
        If m_IsClearingCollection Then Exit Sub
        ' A page removed straight from Controls, as when it is deleted on the design surface, is
        ' also dropped from the collection. That raises a Remove change, and RemoveTaskPanePage
        ' sets the flag before touching Controls.
        If TypeOf e.Control Is TaskPanePage Then
            m_TaskPanePages.Remove(DirectCast(e.Control, TaskPanePage))
        End If
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Selects the start page, or the first page when none is set, once the control loads.
        GoHome()
    End Sub

    Private Sub btnToolTaskTools_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnToolTaskTools.MouseDown
        ' Only in design mode; at run time the Click handlers below do the navigation.
        If Me.DesignMode Then
            btnToolTaskTools.ShowDropDown()
        End If
    End Sub

    Private Sub btnToolBack_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnToolBack.MouseDown, btnNavBack.MouseDown
        If Me.DesignMode Then
            Back()
        End If
    End Sub

    Private Sub btnToolForward_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnToolForward.MouseDown, btnNavForward.MouseDown
        If Me.DesignMode Then
            [Next]()
        End If
    End Sub

    Private Sub btnNavHome_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnNavHome.MouseDown
        If Me.DesignMode Then
            GoHome()
        End If
    End Sub

    Private Sub btnClose_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles btnClose.MouseDown
        If Me.DesignMode Then
            ' Design-time feedback only; TaskPaneCloseClick is not raised here.
            MessageBox.Show("Close Clicked")
        End If
    End Sub

    Private Sub Back_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNavBack.Click, btnToolBack.Click
        Back()
    End Sub

    Private Sub Forward_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNavForward.Click, btnToolForward.Click
        [Next]()
    End Sub

    Private Sub Home_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNavHome.Click
        GoHome()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        RaiseEvent TaskPaneCloseClick(Me, New EventArgs)
    End Sub

#End Region

#Region " Component Updaters "

    Private Sub UpdateDisplayStyles()
        ' UpdateCaptionStyle ends in UpdateDropdownSize, which gives the pages the navigation style.
        m_NavigationPanelAppearance.Style = m_NavigationStyle
        UpdateCaptionStyle()
    End Sub

    Private Sub UpdateCaptionStyle()
        ' Shown when there are no pages; otherwise the caption comes from the page at
        ' m_CurrentIndex.
        Dim caption As String = "No Tools Yet"
        If m_TaskPanePages.Count > 0 Then
            caption = m_TaskPanePages(m_CurrentIndex).Caption
        End If
        Select Case m_CaptionStyle
            ' OfficeXP puts the caption in the label and lets the empty dropdown button size
            ' itself. Office2003 puts the caption on the button, whose width UpdateDropdownSize
            ' then sets by hand.
            Case DisplayStyle.OfficeXP
                lblToolTaskCaption.Text = caption
                btnToolTaskTools.Text = ""
                btnToolTaskTools.AutoSize = True
            Case DisplayStyle.Office2003
                btnToolTaskTools.Text = caption
                lblToolTaskCaption.Text = ""
                btnToolTaskTools.AutoSize = False
        End Select
        UpdateDropdownSize()
    End Sub

    Private Sub UpdateDropdownSize()
        If m_CaptionStyle = DisplayStyle.Office2003 Then

            btnToolTaskTools.AutoSize = False

            ' Worked example: with a 200-pixel toolbar, back and forward 23 wide with 2 margin
            ' each, a label 10 wide with 2 margin and close 16 wide, delta is 78 and the button
            ' gets 121. The close button's margin is not counted.
            Dim delta As Integer = btnToolBack.Width + btnToolBack.Margin.Horizontal + btnToolForward.Width + btnToolForward.Margin.Horizontal + lblToolTaskCaption.Width + lblToolTaskCaption.Margin.Horizontal + btnClose.Width

            ' Items that are not Available take no toolbar space, so their widths are given back;
            ' with the close button hidden, the example above gives 137.
            If Not btnToolBack.Available Then
                delta -= btnToolBack.Width + btnToolBack.Margin.Horizontal
            End If
            If Not btnToolForward.Available Then
                delta -= btnToolForward.Width + btnToolForward.Margin.Horizontal
            End If
            If Not lblToolTaskCaption.Available Then
                delta -= lblToolTaskCaption.Width + lblToolTaskCaption.Margin.Horizontal
            End If
            If Not btnClose.Available Then
                delta -= btnClose.Width
            End If

            btnToolTaskTools.Width = toolStripToolsButtons.Width - delta - 1
            If btnToolTaskTools.DropDown IsNot Nothing Then
                ' AutoSize is turned on and back off so that the width assigned next sticks
                ' instead of being recomputed by auto-sizing.
                btnToolTaskTools.DropDown.AutoSize = True
                btnToolTaskTools.DropDown.AutoSize = False
                btnToolTaskTools.DropDown.Width = btnToolTaskTools.Width
            End If
        Else
            btnToolTaskTools.AutoSize = True
            If btnToolTaskTools.DropDown IsNot Nothing Then
                btnToolTaskTools.DropDown.AutoSize = True
            End If
        End If

        ' Every page takes the navigation style here, which is how UpdateDisplayStyles reaches the
        ' pages. In Office2003 mode each menu item is one pixel narrower than the button.
        For Each item As TaskPanePage In m_TaskPanePages
            item.Style = m_NavigationStyle
            'For the time being we will just fill the gap of 1 pixel here:
            If m_CaptionStyle = DisplayStyle.Office2003 Then
                item.MenuItem.AutoSize = False
                item.MenuItem.Width = btnToolTaskTools.Width - 1
            Else
                item.MenuItem.AutoSize = True
            End If
        Next
    End Sub

    Private Sub UpdateCaption(ByVal caption As String, ByVal img As Image)
        If m_CaptionStyle = DisplayStyle.OfficeXP Then
            btnToolTaskTools.Text = ""
            lblToolTaskCaption.Text = caption
        Else
            btnToolTaskTools.Text = caption
            lblToolTaskCaption.Text = ""
        End If
        ' The image always goes on the label, whichever style shows the caption text.
        lblToolTaskCaption.Image = img
    End Sub

    Private Sub UpdateNavigationButtonStates()
        ' Forward is enabled only below the last position: with three items, index 2 gives 2 < 2,
        ' false.
        btnNavForward.Enabled = m_CurrentIndex < btnToolTaskTools.DropDownItems.Count - 1
        btnToolForward.Enabled = m_CurrentIndex < btnToolTaskTools.DropDownItems.Count - 1
        btnNavBack.Enabled = m_CurrentIndex <> 0
        btnToolBack.Enabled = m_CurrentIndex <> 0
        If m_HomePane IsNot Nothing Then
            btnNavHome.Enabled = btnToolTaskTools.Tag IsNot m_HomePane.MenuItem
        Else
            ' Without a start page, GoHome goes to item 0, so Home is disabled only while item 0
            ' is selected.
            btnNavHome.Enabled = m_CurrentIndex <> 0
        End If
    End Sub

    Private Sub TaskPanePagesCollectionChanged(ByVal sender As Object, ByVal e As TaskPanePageCollectionChangedEventArgs)
        Select Case e.ChangeType
            Case CollectionChangeType.Clear
                ' Keeps OnControlRemoved from removing each page from the collection while the
                ' pages are being taken off Controls.
                m_IsClearingCollection = True
                For Each Item As TaskPanePage In m_TaskPanePages
                    Me.Controls.Remove(Item)
                    RemoveHandler Item.CaptionChanged, AddressOf PageCaptionChanged
                    RemoveHandler Item.CaptionImageChanged, AddressOf PageCaptionImageChanged
                    ' Detaching the handlers stops removed pages from updating the caption or
                    ' selecting themselves.
                    RemoveHandler Item.MenuItem.Click, AddressOf TaskMenuItemClicked
                Next
                btnToolTaskTools.DropDownItems.Clear()
                btnToolTaskTools.Enabled = False
                m_IsClearingCollection = False
                ' As when the last page is removed: no caption, and the nav panel back on the control.
                UpdateCaption("No Tools Yet", Nothing)
                ' The panel sits on the selected page, so it is brought back onto the control,
                ' just below the dropdown button, before that page goes.
                pnlNavButtons.Parent = Me
                pnlNavButtons.BringToFront()
                pnlNavButtons.Location = New Point(0, btnToolTaskTools.Height)

            Case CollectionChangeType.Insert
                CreateTaskPanePage(e.Index, e.Pane)

            Case CollectionChangeType.Remove
                RemoveTaskPanePage(e.Pane)

            Case CollectionChangeType.Set
                ' Set only copies the page's caption and image onto its menu item.
                e.Pane.MenuItem.Text = e.Pane.Caption
                e.Pane.MenuItem.Image = e.Pane.CaptionImage

        End Select
    End Sub

    Private Sub RemoveTaskPanePage(ByVal pane As TaskPanePage)
        ' Set only around Controls.Remove, so the reentrant OnControlRemoved call leaves the
        ' collection alone.
        m_IsClearingCollection = True
        Me.Controls.Remove(pane)
        m_IsClearingCollection = False
        RemoveHandler pane.CaptionChanged, AddressOf PageCaptionChanged
        RemoveHandler pane.CaptionImageChanged, AddressOf PageCaptionImageChanged
        RemoveHandler pane.MenuItem.Click, AddressOf TaskMenuItemClicked
        btnToolTaskTools.DropDownItems.Remove(pane.MenuItem)
        If btnToolTaskTools.DropDownItems.Count = 0 Then
            UpdateCaption("No Tools Yet", Nothing)
            btnToolTaskTools.Enabled = False
            pnlNavButtons.Parent = Me
            pnlNavButtons.BringToFront()
            pnlNavButtons.Location = New Point(0, btnToolTaskTools.Height)
        Else
            btnToolTaskTools.Enabled = True
            ' m_CurrentIndex still holds the old selection's position, so the item just before it
            ' is clicked whichever page was removed. With pages A, B and C and B selected (1),
            ' removing C selects A. When the selection was at 0, item 0, now the next page, is
            ' clicked.
            If m_CurrentIndex = 0 Then
                btnToolTaskTools.DropDownItems(m_CurrentIndex).PerformClick()
            Else
                btnToolTaskTools.DropDownItems(m_CurrentIndex - 1).PerformClick()
            End If
        End If
        UpdateDropdownSize()
        Invalidate()
    End Sub

    Private Sub CreateTaskPanePage(ByVal idx As Integer, ByVal item As TaskPanePage)
        Dim newMenuItem As New ToolStripMenuItem
        newMenuItem.Text = item.Caption
        ' The Tag is how TaskMenuItemClicked maps a clicked menu item back to its page.
        newMenuItem.Tag = item
        newMenuItem.Image = item.CaptionImage
        newMenuItem.ImageScaling = ToolStripItemImageScaling.SizeToFit
        item.MenuItem = newMenuItem
        item.Style = m_NavigationStyle
        ' A sited page with no caption takes its component name.
        If item.Caption.Length = 0 AndAlso item.Site IsNot Nothing Then
            item.Caption = item.Site.Name
        End If
        AddHandler item.CaptionChanged, AddressOf PageCaptionChanged
        AddHandler item.CaptionImageChanged, AddressOf PageCaptionImageChanged
        AddHandler newMenuItem.Click, AddressOf TaskMenuItemClicked
        Me.Controls.Add(item)
        ' OnControlAdded has just brought the page to the front; this moves it to its collection
        ' position in z-order.
        Me.Controls.SetChildIndex(item, idx)
        ' Inserting at the same index keeps dropdown order equal to collection order, which
        ' SelectedPage and m_CurrentIndex rely on.
        btnToolTaskTools.DropDownItems.Insert(idx, newMenuItem)
        btnToolTaskTools.Enabled = True
        pnlNavButtons.BringToFront()
        UpdateDropdownSize()
        UpdateNavigationButtonStates()
        If m_CaptionStyle = DisplayStyle.Office2003 Then
            newMenuItem.AutoSize = False
            newMenuItem.Width = btnToolTaskTools.Width - 1
        Else
            newMenuItem.AutoSize = True
        End If
        ' Every inserted page becomes the selected page, going through the same path as a user
        ' click.
        newMenuItem.PerformClick()
    End Sub

    Private Sub TaskMenuItemClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim menuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If menuItem Is Nothing Then Exit Sub
        Dim page As TaskPanePage = TryCast(menuItem.Tag, TaskPanePage)
        ' Menu items that do not carry a page in Tag are ignored.
        If page Is Nothing Then Exit Sub
        SelectTaskPanePage(page)
    End Sub

    Private Sub PageCaptionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim page As TaskPanePage = TryCast(sender, TaskPanePage)
        If page Is Nothing Then Exit Sub
        ' Only the selected page's caption is shown in the header, so changes to other pages are
        ' not reflected here.
        If btnToolTaskTools.DropDownItems.IndexOf(page.MenuItem) = m_CurrentIndex Then
            UpdateCaption(page.Caption, page.CaptionImage)
            UpdateDropdownSize()
            If Me.DesignMode Then
                Invalidate()
            End If
        End If
    End Sub

    Private Sub PageCaptionImageChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim page As TaskPanePage = TryCast(sender, TaskPanePage)
        If page Is Nothing Then Exit Sub
        If btnToolTaskTools.DropDownItems.IndexOf(page.MenuItem) = m_CurrentIndex Then
            UpdateCaption(page.Caption, page.CaptionImage)
            UpdateDropdownSize()
        End If
    End Sub

#End Region

#Region " Navigation Helpers "

    Public Sub Back()
        ' Guarded at both ends, so a stale index after removals does nothing instead of clicking a
        ' missing item.
        If m_CurrentIndex > 0 AndAlso m_CurrentIndex < btnToolTaskTools.DropDownItems.Count Then
            btnToolTaskTools.DropDownItems(m_CurrentIndex - 1).PerformClick()
        End If
    End Sub

    Public Sub [Next]()
        If m_CurrentIndex < btnToolTaskTools.DropDownItems.Count - 1 Then
            btnToolTaskTools.DropDownItems(m_CurrentIndex + 1).PerformClick()
        End If
    End Sub

    Public Sub GoHome()
        If m_HomePane IsNot Nothing Then
            ' Relies on the start page having been added, since only CreateTaskPanePage gives a
            ' page its MenuItem.
            m_HomePane.MenuItem.PerformClick()
        ElseIf btnToolTaskTools.DropDownItems.Count > 0 Then
            btnToolTaskTools.DropDownItems(0).PerformClick()
        End If
    End Sub

    Public Sub SelectTaskPanePage(ByVal index As Integer)
        ' Out-of-range indexes return before SelectedIndexChanging is raised.
        If index >= 0 AndAlso index < m_TaskPanePages.Count Then
            SelectTaskPanePage(m_TaskPanePages(index))
        End If
    End Sub

    Public Sub SelectTaskPanePage(ByVal page As TaskPanePage)
        Dim cancel As New CancelEventArgs
        RaiseEvent SelectedIndexChanging(Me, cancel)
        If cancel.Cancel Then Return
        If page Is Nothing Then Exit Sub
        If page.MenuItem Is Nothing Then Exit Sub

        Dim itemClicked As ToolStripMenuItem = page.MenuItem

        ' The loop casts every dropdown item to ToolStripMenuItem, so the dropdown must hold only
        ' those, as CreateTaskPanePage adds.
        For Each item As ToolStripMenuItem In btnToolTaskTools.DropDownItems
            item.Checked = False
        Next

        itemClicked.Checked = True
        ' Tag records the selected menu item, which StartPane and UpdateNavigationButtonStates
        ' compare against the home page.
        btnToolTaskTools.Tag = itemClicked
        UpdateCaption(itemClicked.Text, itemClicked.Image)
        ' The index comes from the dropdown position, not the collection, so both orders must
        ' match.
        m_CurrentIndex = btnToolTaskTools.DropDownItems.IndexOf(itemClicked)

        page.Visible = True
        page.BringToFront()
        ' The navigation panel moves onto the shown page, one pixel down, and goes to the back of
        ' that page's controls when visible.
        pnlNavButtons.Parent = page
        pnlNavButtons.Location = New Point(0, 1)
        If pnlNavButtons.Visible Then
            pnlNavButtons.SendToBack()
        End If

        UpdateDropdownSize()
        UpdateNavigationButtonStates()

        ' Focuses the control and then the page, so focus ends on the newly shown page before
        ' SelectedIndexChanged is raised.
        Me.Focus()
        page.Focus()
        RaiseEvent SelectedIndexChanged(Me, New EventArgs)
    End Sub

#End Region

End Class
