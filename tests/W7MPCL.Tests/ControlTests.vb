Imports System.Reflection
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports W7MPCL

''' <summary>
''' Jobs 3 to 6: DPI scaling, the toolbar context menu and the list view searches, on controls that
''' each test makes.
''' </summary>
Public Class ControlTests
    ''' <summary>
    ''' This key is under the current user's hive. The first test deletes it so that AppliedDPI is
    ''' read with nothing stored.
    ''' </summary>
    Private Const MetricsKey As String = "Control Panel\Desktop\WindowMetrics"

    <Fact>
    Public Sub AppliedDpiDefaultsTo96AndIsReadBack()
        ' The False argument stops the call from throwing when the key is already absent.
        Registry.CurrentUser.DeleteSubKeyTree(MetricsKey, False)
        Assert.Equal(96, DPI.AppliedDPI)
        DPI.AppliedDPI = 120
        Assert.Equal(120, DPI.AppliedDPI)
        ' 120 / 96 = 1.25, the scale that the calls in the next test are expected to apply.
        Assert.Equal(1.25F, DPI.GetDPIScale())
    End Sub

    <Fact>
    Public Sub ControlsScaleAtAppliedDpi120()
        ' Set here as well, because xUnit does not fix the order in which tests run.
        DPI.AppliedDPI = 120
        Dim list As New ListView()
        list.Columns.Add("Name", 100)
        DPI.SetListViewColumnWidth(list)
        ' 100 × 1.25 = 125.
        Assert.Equal(125, list.Columns(0).Width)

        Dim bar As New Bar()
        Dim button As New ButtonItem With {.Text = "Open", .ImageFixedSize = New Size(32, 32)}
        bar.Items.Add(button)
        ' Measured before scaling. With no FixedSize, the button's size comes from its
        ' ImageFixedSize and its text, so the size changes when the image size does.
        Dim widthBefore As Integer = button.Size.Width
        DPI.SetBarHeight(bar, True)
        Assert.Equal(New Size(40, 40), button.ImageFixedSize)
        ' 32 × 1.25 = 40, so the image, and with it the width, grows by 8.
        Assert.Equal(New Size(widthBefore + 8, 60), button.Size)

        Dim tree As New AdvTree()
        tree.Columns.Add(New DevComponents.AdvTree.ColumnHeader With {.Visible = True})
        tree.Columns.Add(New DevComponents.AdvTree.ColumnHeader With {.Visible = False})
        tree.Columns(0).Width.Absolute = 100
        tree.Columns(1).Width.Absolute = 100
        DPI.SetAdvTreeColumnWidth(tree)
        Assert.Equal(125, tree.Columns(0).Width.Absolute)
        ' The hidden column keeps its 100, so only visible columns are expected to scale.
        Assert.Equal(100, tree.Columns(1).Width.Absolute)
    End Sub

    ''' <summary>
    ''' OnMouseClick is protected, so reflection raises it as a right click at that client point
    ''' would, without a real mouse.
    ''' </summary>
    Private Shared Sub RightClickAt(ByVal target As Control, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(target, {New MouseEventArgs(MouseButtons.Right, 1, x, y, 0)})
    End Sub

    ''' <summary>
    ''' The button whose sub items the last right-click popped up.
    ''' </summary>
    Private Shared Function MenuButton(ByVal menu As CreateDevContextMenu) As ButtonItem
        ' objCMButtonItem is a private field. Reading it is how the test sees what the menu would
        ' show.
        Return CType(GetType(CreateDevContextMenu).GetField("objCMButtonItem", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(menu), ButtonItem)
    End Function

    Private Shared Function MenuNames(ByVal menu As CreateDevContextMenu) As String()
        Return MenuButton(menu).SubItems.Select(Function(item) item.Name).ToArray()
    End Function

    Private Shared Function Toolbar(ByVal ParamArray buttons As ButtonItem()) As Bar
        Dim bar As New Bar()
        bar.Items.AddRange(buttons)
        Return bar
    End Function

    <Fact>
    Public Sub RightClickOnNodeMenusCopiesOfUsableButtonsLeftByTheExcludeList()
        Dim clicks As Integer = 0
        Dim open As New ButtonItem With {.Name = "open", .Text = "Open"}
        AddHandler open.Click, Sub() clicks += 1
        Dim disabled As New ButtonItem With {.Name = "disabled", .Enabled = False}
        Dim hidden As New ButtonItem With {.Name = "hidden", .Visible = False}
        Dim excluded As New ButtonItem With {.Name = "excluded"}
        Using form As New Form(), tree As New AdvTree With {.Dock = DockStyle.Fill}
            tree.Nodes.Add(New Node With {.Text = "node"})
            form.Controls.Add(tree)
            ' The third argument is the exclude list.
            Dim menu As New CreateDevContextMenu(tree, Toolbar(open, disabled, hidden, excluded), {excluded})
            menu.ContextMenuForAdvTreeNode()
            ' Near the bottom, below the single node row, no node is hit, so the menu is expected
            ' to be empty.
            RightClickAt(tree, 5, tree.Height - 5)
            Assert.Empty(MenuNames(menu))
            RightClickAt(tree, 5, 5)
            ' Of the four buttons only open remains: disabled, hidden and excluded are all left
            ' out.
            Assert.Equal({"open"}, MenuNames(menu))

            Dim copy As BaseItem = MenuButton(menu).SubItems(0)
            ' The menu holds a copy, yet clicking the copy still reaches open's handler, because
            ' BaseItem.Copy keeps click handlers.
            Assert.NotSame(open, copy)
            copy.RaiseClick()
            Assert.Equal(1, clicks)
        End Using
    End Sub

    <Fact>
    Public Sub IncludeListOverridesExcludeListForListItemsAndItemPanels()
        Dim kept As New ButtonItem With {.Name = "kept"}
        Dim other As New ButtonItem With {.Name = "other"}
        Using form As New Form(), list As New ListView With {.Dock = DockStyle.Fill, .View = View.Details}
            list.Columns.Add("Name", 100)
            list.Items.Add("item")
            form.Controls.Add(list)
            ' Shown and pumped so the list has a handle, which gives its items real bounds for the
            ' click point.
            form.Show()
            Application.DoEvents()
            ' Nothing is passed as the exclude list, and kept is passed as the include list in the
            ' fourth argument.
            Dim listMenu As New CreateDevContextMenu(list, Toolbar(kept, other), Nothing, {kept})
            listMenu.ContextMenuForListViewItem()
            Dim row As Rectangle = list.Items(0).Bounds
            RightClickAt(list, row.X + 5, row.Y + row.Height \ 2)
            Assert.Equal({"kept"}, MenuNames(listMenu))

            Dim panel As New ItemPanel()
            panel.Items.AddRange({kept, other})
            Using tree As New AdvTree With {.Size = New Size(100, 100)}
                tree.Nodes.Add(New Node With {.Text = "node"})
                ' Both buttons are excluded, yet kept is also included, so the include list is
                ' expected to win.
                Dim panelMenu As New CreateDevContextMenu(tree, panel, {kept, other}, {kept})
                panelMenu.ContextMenuFromItemPanelForAdvTreeNode()
                RightClickAt(tree, 5, 5)
                Assert.Equal({"kept"}, MenuNames(panelMenu))
            End Using
        End Using
    End Sub

    Private Shared Function FruitList(ByVal view As View) As ListView
        Dim list As New ListView With {.View = view, .CheckBoxes = True}
        list.Columns.Add("Name")
        list.Columns.Add("Colour")
        list.Items.Add("apple").SubItems.Add("red")
        list.Items.Add("banana").SubItems.Add("yellow")
        ' This Red has a capital R, so the count of 2 below holds only if the match ignores case.
        list.Items.Add("cherry").SubItems.Add("Red")
        ' Gives the list a handle even though it is on no form.
        list.CreateControl()
        Return list
    End Function

    <Fact>
    Public Sub MatchesAreHighlightedCountedAndChecked()
        Dim list As ListView = FruitList(View.Details)
        list.Items(1).Checked = True
        ' The two matches are apple and cherry. Banana, which is already checked, does not match.
        Assert.Equal(2, ListViewMatch.GetMatchedFromListView(list, "RED", New Byte() {0, 1}))
        ListViewMatch.SelectSearched(list, True, True)
        ' Banana's check is expected to be cleared and the two matches checked.
        Assert.Equal({True, False, True}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Checked).ToArray())

        ' Empty text clears the highlight, so nothing is checked after it.
        Assert.Equal(0, ListViewMatch.GetMatchedFromListView(list, "", New Byte() {0, 1}))
        ListViewMatch.SelectSearched(list, False)
        Assert.Equal({True, False, True}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Checked).ToArray())
    End Sub

    <Fact>
    Public Sub FindSelectsTheNextMatchAndWrapsAround()
        Dim list As ListView = FruitList(View.Details)
        ' SelectedItems(0) throws when nothing is selected, so each call also confirms that a
        ' match was selected.
        Dim selected As Func(Of String) = Function() list.SelectedItems(0).Text
        ListViewOperation.FindInListView(list, "RED")
        Dim first As String = selected()
        ListViewOperation.FindInListView(list, "RED")
        Dim second As String = selected()
        ' The two matches may come back in either order, so sorting them checks only that both
        ' were found.
        Assert.Equal({"apple", "cherry"}, {first, second}.OrderBy(Function(s) s).ToArray())
        ListViewOperation.FindInListView(list, "RED")
        ' A third search wraps around to the first match and leaves a single item selected.
        Assert.Equal(first, selected())
        Assert.Equal(1, list.SelectedItems.Count)

        ' Outside the details view only the item text is searched.
        Dim icons As ListView = FruitList(View.List)
        ListViewOperation.FindInListView(icons, "RED")
        Assert.Equal(0, icons.SelectedItems.Count)

        ' An item with fewer subitems than columns is passed over, and the search goes on to cherry.
        Dim sparse As ListView = FruitList(View.Details)
        sparse.Items(0).SubItems.RemoveAt(1)
        ' Two passes show that the search keeps coming back to cherry and never lands on apple.
        For Each pass As Integer In {1, 2}
            ListViewOperation.FindInListView(sparse, "RED")
            Assert.Equal("cherry", sparse.SelectedItems(0).Text)
        Next
    End Sub
End Class
