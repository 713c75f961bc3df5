''' <summary>
''' Jobs 1 to 10: a TaskPane on a form, driven through its public surface, its menu and its buttons.
''' </summary>
Public Class RunTimeTests

    <Fact>
    Public Sub AddPutsThePageUnderTheStripWithItsMenuItemAndSelectsIt()
        Dim pane As TaskPane = NewPane("One")
        Dim events As String = ""
        ' Events are recorded as text, so one string comparison checks both how many times each
        ' selection event fires and the order in which they fire.
        AddHandler pane.SelectedIndexChanging, Sub(s, e) events &= "changing;"
        AddHandler pane.SelectedIndexChanged, Sub(s, e) events &= "changed;"
        Dim page As New TaskPanePage With {.Caption = "Two"}
        pane.TaskPanePages.Add(page)

        Assert.Same(pane, page.Parent)
        Assert.Equal(DockStyle.Fill, page.Dock)
        ' Top equal to the strip's Bottom shows that the filled page starts just under the tool
        ' strip rather than behind it.
        Assert.Equal(pane.toolStripToolsButtons.Bottom, page.Top)
        Assert.Equal(pane.ClientSize.Width, page.Width)
        ' The pane keeps one menu item per page: the page added by NewPane plus this one gives 2.
        Assert.Equal(2, pane.btnToolTaskTools.DropDownItems.Count)
        Assert.Same(page, pane.SelectedPage)
        Assert.Equal("Two", pane.btnToolTaskTools.Text)
        ' CheckedCaptions adds a semicolon after each checked item, so "Two;" means exactly one
        ' item is checked; if One were still checked the result would be "One;Two;".
        Assert.Equal("Two;", CheckedCaptions(pane))
        ' Adding a page selects it, which raises changing before changed, each exactly once.
        Assert.Equal("changing;changed;", events)
        Close(pane)
    End Sub

    <Fact>
    Public Sub InsertKeepsTheDropdownInCollectionOrderAndAPageMayHaveNoCaption()
        Dim pane As TaskPane = NewPane("One", "Two")
        Dim page As New TaskPanePage
        ' Inserting at 0 moves One and Two to indices 1 and 2, and the new page is still selected.
        ' Its menu item comes first, and is found by the Tag that points back to the page.
        pane.TaskPanePages.Insert(0, page)

        Assert.Same(page, pane.btnToolTaskTools.DropDownItems(0).Tag)
        Assert.Equal(0, pane.SelectedIndex)
        Assert.Same(page, pane.SelectedPage)
        ' A page whose Caption was never set shows empty header text, not a placeholder.
        Assert.Equal("", pane.btnToolTaskTools.Text)
        ' Index 2 now holds Two, because the insert pushed it from 1 to 2.
        pane.SelectedIndex = 2
        Assert.Equal("Two", pane.SelectedPage.Caption)
        Close(pane)
    End Sub

    <Fact>
    Public Sub EveryWayOfSelectingShowsThatPage()
        Dim pane As TaskPane = NewPane("One", "Two", "Three")
        Dim pages As TaskPanePageCollection = pane.TaskPanePages

        ' PerformClick on the page's menu item takes the same click path as a user picking it from
        ' the dropdown.
        pages(0).MenuItem.PerformClick()
        Assert.Same(pages(0), pane.SelectedPage)
        pane.SelectedIndex = 1
        Assert.Same(pages(1), pane.SelectedPage)
        pane.SelectedPage = pages(2)
        Assert.Equal(2, pane.SelectedIndex)
        pane.SelectTaskPanePage(0)
        Assert.Equal("One", pane.btnToolTaskTools.Text)
        pane.SelectTaskPanePage(pages(1))
        Assert.Equal("Two;", CheckedCaptions(pane))
        ' Child index 0 is the front of the z-order, so the selected page must sit in front of the
        ' other pages docked in the pane.
        Assert.Equal(0, pane.Controls.GetChildIndex(pages(1)))
        ' The nav button panel moves into the selected page, so it follows the selection rather
        ' than staying on the pane.
        Assert.Same(pages(1), pane.pnlNavButtons.Parent)
        Close(pane)
    End Sub

    <Fact>
    Public Sub ACancelledOrOutOfRangeSelectionChangesNothing()
        Dim pane As TaskPane = NewPane("One", "Two")
        Dim changed As Integer = 0
        AddHandler pane.SelectedIndexChanged, Sub(s, e) changed += 1
        ' This handler cancels every change. NewPane's last Add left Two selected at index 1, so
        ' both the setter and the menu click below must leave index 1 in place.
        Dim cancel As TaskPane.SelectedIndexChangingEventHandler = Sub(s, e) e.Cancel = True
        AddHandler pane.SelectedIndexChanging, cancel
        pane.SelectedIndex = 0
        pane.TaskPanePages(0).MenuItem.PerformClick()
        Assert.Equal(1, pane.SelectedIndex)
        Assert.Equal("Two", pane.btnToolTaskTools.Text)
        Assert.Equal("Two;", CheckedCaptions(pane))
        RemoveHandler pane.SelectedIndexChanging, cancel

        Dim changing As Integer = 0
        AddHandler pane.SelectedIndexChanging, Sub(s, e) changing += 1
        ' With two pages, 2 is past the end and -1 is before the start. Neither may even raise
        ' SelectedIndexChanging, so changing stays at 0.
        pane.SelectedIndex = 2
        pane.SelectTaskPanePage(-1)
        Assert.Equal(1, pane.SelectedIndex)
        Assert.Equal(0, changing)
        ' changed stays at 0 for the whole test, because the cancelled attempts earlier did not
        ' raise it either.
        Assert.Equal(0, changed)
        Close(pane)
    End Sub

    <Fact>
    Public Sub BackNextAndHomeFollowTheButtonsAndTheirStates()
        Dim pane As TaskPane = NewPane("One", "Two", "Three")
        ' The last Add selected Three at index 2. Back on the nav panel goes to 1, then the
        ' strip's back button goes to 0.
        ClickControl(pane.btnNavBack)
        Assert.Equal(1, pane.SelectedIndex)
        pane.btnToolBack.PerformClick()
        Assert.Equal(0, pane.SelectedIndex)
        Assert.False(pane.btnNavBack.Enabled)
        Assert.False(pane.btnToolBack.Enabled)
        ' Home is disabled at index 0, and the later GoHome shows that page 0 is home when no
        ' StartPane is set.
        Assert.False(pane.btnNavHome.Enabled)
        Assert.True(pane.btnNavForward.Enabled)

        ' Forward through each kind of button: from 0 to 1, then from 1 to 2, the last page, where
        ' both forward buttons disable.
        ClickControl(pane.btnNavForward)
        pane.btnToolForward.PerformClick()
        Assert.Equal(2, pane.SelectedIndex)
        Assert.False(pane.btnNavForward.Enabled)
        Assert.False(pane.btnToolForward.Enabled)
        Assert.True(pane.btnNavHome.Enabled)
        ClickControl(pane.btnNavHome)
        Assert.Equal(0, pane.SelectedIndex)

        ' Starting from 0: Next goes to 1, Back to 0 and Next to 1 again, so the public methods
        ' move the same way as the buttons.
        pane.Next()
        pane.Back()
        pane.Next()
        Assert.Equal(1, pane.SelectedIndex)
        pane.GoHome()
        Assert.Equal(0, pane.SelectedIndex)
        Close(pane)
    End Sub

    <Fact>
    Public Sub TheStartPaneIsHome()
        Dim pane As TaskPane = NewPane("One", "Two", "Three")
        ' Making the middle page the start pane makes index 1 home. Home is enabled at 2 and at 0,
        ' disabled only while page 1 is shown, and GoHome goes to 1.
        pane.StartPane = pane.TaskPanePages(1)
        Assert.True(pane.btnNavHome.Enabled)
        pane.SelectedIndex = 1
        Assert.False(pane.btnNavHome.Enabled)
        pane.SelectedIndex = 0
        Assert.True(pane.btnNavHome.Enabled)
        pane.GoHome()
        Assert.Equal(1, pane.SelectedIndex)
        Assert.False(pane.btnNavHome.Enabled)
        Close(pane)
    End Sub

    ''' <summary>
    ''' Removing the selected page selects the page before it if there is one, otherwise the page
    ''' after. Index 0 has nothing before it and gives Two, index 1 gives One, and index 2 gives
    ''' Two.
    ''' </summary>
    <Theory>
    <InlineData(0, "Two", "Two;Three")>
    <InlineData(1, "One", "One;Three")>
    <InlineData(2, "Two", "One;Two")>
    Public Sub RemovingAPageTakesOutExactlyThatPageAndSelectsANeighbour(ByVal index As Integer, ByVal selected As String, ByVal left As String)
        Dim pane As TaskPane = NewPane("One", "Two", "Three")
        pane.SelectedIndex = index
        Dim page As TaskPanePage = pane.TaskPanePages(index)
        pane.TaskPanePages.Remove(page)

        ' The collection and the dropdown must list the remaining captions in the same order.
        ' Joining each with semicolons compares them as one string.
        Assert.Equal(left, String.Join(";", pane.TaskPanePages.Cast(Of TaskPanePage).Select(Function(p) p.Caption)))
        Assert.Equal(left, String.Join(";", pane.btnToolTaskTools.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text)))
        ' A Parent of Nothing shows that the page control left the pane, not just the collection.
        Assert.Null(page.Parent)
        Assert.Equal(selected, pane.SelectedPage.Caption)
        Assert.Equal(selected, pane.btnToolTaskTools.Text)
        Close(pane)
    End Sub

    <Fact>
    Public Sub RemovingThePageControlTakesItOutOfTheCollectionOnceAndTheLastLeavesNoToolsYet()
        Dim pane As TaskPane = NewPane("One", "Two")
        ' Removing the control straight from pane.Controls, not through the collection, must still
        ' drop the page and its menu item exactly once: Count goes from 2 to 1, not to 0.
        pane.Controls.Remove(pane.TaskPanePages(0))
        Assert.Equal(1, pane.TaskPanePages.Count)
        Assert.Equal("Two", pane.TaskPanePages(0).Caption)
        Assert.Equal(1, pane.btnToolTaskTools.DropDownItems.Count)

        pane.TaskPanePages.Remove(pane.TaskPanePages(0))
        Assert.Equal(0, pane.TaskPanePages.Count)
        ' With no pages left, the dropdown button shows placeholder text and is disabled.
        Assert.Equal("No Tools Yet", pane.btnToolTaskTools.Text)
        Assert.False(pane.btnToolTaskTools.Enabled)
        ' The nav panel returns to the pane once the last page that held it is gone.
        Assert.Same(pane, pane.pnlNavButtons.Parent)
        Close(pane)
    End Sub

    <Fact>
    Public Sub ClearTakesOutEveryPage()
        Dim pane As TaskPane = NewPane("One", "Two", "Three")
        Dim first As TaskPanePage = pane.TaskPanePages(0)
        pane.TaskPanePages.Clear()
        Assert.Equal(0, pane.TaskPanePages.Count)
        Assert.Equal(0, pane.btnToolTaskTools.DropDownItems.Count)
        ' Clear must detach page controls the same way Remove does, checked here on the first
        ' page.
        Assert.Null(first.Parent)
        Assert.False(pane.btnToolTaskTools.Enabled)
        Assert.Equal("No Tools Yet", pane.btnToolTaskTools.Text)
        Assert.Same(pane, pane.pnlNavButtons.Parent)
        Close(pane)
    End Sub

    <Fact>
    Public Sub CaptionAndImageReachTheMenuItemAndTheHeaderOfTheCurrentPage()
        Dim pane As TaskPane = NewPane("One", "Two")
        Dim image As New Bitmap(16, 16)
        ' Page 1 is the selected page (the last one added), so its caption reaches the header
        ' button as well as its menu item.
        pane.TaskPanePages(1).Caption = "Second"
        pane.TaskPanePages(1).CaptionImage = image
        Assert.Equal("Second", pane.TaskPanePages(1).MenuItem.Text)
        Assert.Same(image, pane.TaskPanePages(1).MenuItem.Image)
        Assert.Equal("Second", pane.btnToolTaskTools.Text)
        Assert.Same(image, pane.lblToolTaskCaption.Image)

        ' Page 0 is not selected, so renaming it updates only its menu item, and the header still
        ' shows Second.
        pane.TaskPanePages(0).Caption = "First"
        Assert.Equal("First", pane.TaskPanePages(0).MenuItem.Text)
        Assert.Equal("Second", pane.btnToolTaskTools.Text)
        Close(pane)
    End Sub

    <Fact>
    Public Sub TheCloseButtonRaisesTaskPaneCloseClickAndFollowsAllowAndShowClose()
        Dim pane As TaskPane = NewPane("One")
        Dim closed As Integer = 0
        AddHandler pane.TaskPaneCloseClick, Sub(s, e) closed += 1
        pane.btnClose.PerformClick()
        Assert.Equal(1, closed)

        ' AllowClose drives the button's Enabled and ShowClose drives its Visible. The ShowClose
        ' getter reads back False as well.
        pane.AllowClose = False
        Assert.False(pane.btnClose.Enabled)
        pane.ShowClose = False
        Assert.False(pane.btnClose.Visible)
        Assert.False(pane.ShowClose)
        Close(pane)
    End Sub

    <Fact>
    Public Sub StylesRestyleTheNavPanelThePagesAndTheCaption()
        Dim pane As TaskPane = NewPane("One")
        Dim page As TaskPanePage = pane.TaskPanePages(0)
        Assert.Equal(DisplayStyle.Office2003, pane.NavigationStyle)
        Assert.Equal(DisplayStyle.Office2003, pane.CaptionStyle)
        Assert.True(page.CornerRadius = New Ascend.CornerRadius(0, 0, 8, 8))
        Assert.True(pane.pnlNavButtons.CornerRadius = New Ascend.CornerRadius(0, 8, 8, 0))
        ' delta is the width used by the caption label with its margins plus the close button. The
        ' dropdown button gets the rest of the strip less 1, and each menu item is one pixel
        ' narrower again: a 300 strip with delta 60 gives 239 and 238.
        Dim delta As Integer = pane.lblToolTaskCaption.Width + pane.lblToolTaskCaption.Margin.Horizontal + pane.btnClose.Width
        Assert.Equal(pane.toolStripToolsButtons.Width - delta - 1, pane.btnToolTaskTools.Width)
        Assert.Equal(pane.btnToolTaskTools.Width - 1, page.MenuItem.Width)

        pane.NavigationStyle = DisplayStyle.OfficeXP
        Assert.Equal(DisplayStyle.OfficeXP, page.Style)
        Assert.True(page.CornerRadius = New Ascend.CornerRadius(0))
        Assert.True(pane.pnlNavButtons.CornerRadius = New Ascend.CornerRadius(0))
        ' Under OfficeXP the caption moves from the dropdown button to the label, which stays
        ' empty under Office2003. Reselecting the same index keeps the caption on the label.
        pane.CaptionStyle = DisplayStyle.OfficeXP
        Assert.Equal("One", pane.lblToolTaskCaption.Text)
        Assert.Equal("", pane.btnToolTaskTools.Text)
        pane.SelectedIndex = 0
        Assert.Equal("One", pane.lblToolTaskCaption.Text)

        pane.NavigationStyle = DisplayStyle.Office2003
        pane.CaptionStyle = DisplayStyle.Office2003
        Assert.True(page.CornerRadius = New Ascend.CornerRadius(0, 0, 8, 8))
        Assert.True(pane.pnlNavButtons.CornerRadius = New Ascend.CornerRadius(0, 8, 8, 0))
        Assert.Equal("One", pane.btnToolTaskTools.Text)
        Assert.Equal("", pane.lblToolTaskCaption.Text)
        Close(pane)
    End Sub

    <Fact>
    Public Sub NavigationPanelAppearanceReachesThePanelAndCountsItsChanges()
        Dim pane As TaskPane = NewPane("One")
        Dim appearance As NavigationPanelAppearance = pane.NavigationPanelAppearance
        ' ToString is empty while no property differs from its default.
        Assert.Equal("", appearance.ToString())

        appearance.Alpha = 200
        appearance.HighlightBorder = True
        appearance.GradientHighColor = Color.Red
        appearance.RenderMode = Ascend.Windows.Forms.RenderMode.Glass
        appearance.Border = New Ascend.Border(2)
        appearance.WatermarkImage = New Bitmap(4, 4)
        Assert.Equal(200, pane.pnlNavButtons.Alpha)
        Assert.True(pane.pnlNavButtons.HighlightBorder)
        Assert.Equal(Color.Red, pane.pnlNavButtons.GradientHighColor)
        Assert.Equal(Ascend.Windows.Forms.RenderMode.Glass, pane.pnlNavButtons.RenderMode)
        Assert.Equal(2, pane.pnlNavButtons.Border.Width)
        ' Six properties were set, so the count reads 6, even though WatermarkImage is never read
        ' back here.
        Assert.Equal("6 Properties Modified", appearance.ToString())
        Close(pane)
    End Sub

    <Fact>
    Public Sub TheCornerRadiusIsCountedAgainstTheDefaultOfTheStyle()
        ' With no captions the pane has no pages, so only the nav panel's radius is involved.
        Dim pane As TaskPane = NewPane()
        Dim appearance As NavigationPanelAppearance = pane.NavigationPanelAppearance
        pane.NavigationStyle = DisplayStyle.OfficeXP
        Assert.Equal("", appearance.ToString())
        appearance.CornerRadius = New Ascend.CornerRadius(4)
        ' The default radius depends on NavigationStyle, so CornerRadius(4) against OfficeXP's 0
        ' counts as one change. Switching to Office2003 resets the radius to that style's
        ' (0,8,8,0) default, and the count empties again.
        Assert.Equal("1 Properties Modified", appearance.ToString())
        pane.NavigationStyle = DisplayStyle.Office2003
        Assert.True(appearance.CornerRadius = New Ascend.CornerRadius(0, 8, 8, 0))
        Assert.Equal("", appearance.ToString())
        Close(pane)
    End Sub

    <Fact>
    Public Sub MinimumSizeNeverGoesBelowTheBuiltInFloorAndTheFrameSettingsHold()
        Dim pane As TaskPane = NewPane("One")
        pane.MinimumSize = New Size(50, 100)
        ' Each dimension is clamped to its own floor, 100 wide and 60 high: 50x100 becomes
        ' 100x100, and 10x10 becomes 100x60.
        Assert.Equal(New Size(100, 100), pane.MinimumSize)
        pane.MinimumSize = New Size(10, 10)
        Assert.Equal(New Size(100, 60), pane.MinimumSize)

        pane.BorderStyle = BorderStyle.FixedSingle
        Assert.Equal(BorderStyle.FixedSingle, pane.BorderStyle)
        Assert.False(pane.ShowImageColumnInDropdown)
        pane.ShowImageColumnInDropdown = True
        ' The image column is off by default; turning it on sets ShowImageMargin on the dropdown
        ' menu.
        Assert.True(DirectCast(pane.btnToolTaskTools.DropDown, ToolStripDropDownMenu).ShowImageMargin)
        Close(pane)
    End Sub

End Class
