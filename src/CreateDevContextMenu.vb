' Builds a right-click popup menu on an AdvTree or a ListView from the ButtonItems held by a
' toolbar Bar or an ItemPanel. A constructor stores the target control, the source container and
' the optional exclude and include lists. One of the three public methods then attaches the
' MouseClick handler that fits that constructor. On each right click over a node or list item, the
' handler clears the single shared popup item and copies each eligible enabled, visible ButtonItem
' from the source into it. It pops the menu up at the cursor if at least one item was copied.
Imports DevComponents.DotNetBar
Imports DevComponents.AdvTree

Public Class CreateDevContextMenu
    Private AdvTreeControl As AdvTree
    Private ListViewControl As ListView
    Private DevBarControl As Bar
    Private DevItemPanel As ItemPanel
    Private ExcludedItems As ButtonItem()
    Private IncludedItems As ButtonItem()
    ''' <summary>
    ''' Hosts objCMButtonItem, whose SubItems are rebuilt on every qualifying click, so one popup
    ''' item serves all clicks for this instance.
    ''' </summary>
    Private objContextMenuBar As New ContextMenuBar()
    Private objCMButtonItem As New ButtonItem()
    ''' <summary>
    ''' Leaves ListViewControl and DevItemPanel as Nothing, so ContextMenuForAdvTreeNode is the only
    ''' enabling method that fits this instance.
    ''' </summary>
    Public Sub New(ByVal AdvTreeName As AdvTree, ByVal BarName As Bar, Optional ByVal ExcludedButtonItems As ButtonItem() = Nothing, Optional ByVal IncludedButtonItems As ButtonItem() = Nothing)
        AdvTreeControl = AdvTreeName
        DevBarControl = BarName
        ExcludedItems = ExcludedButtonItems
        IncludedItems = IncludedButtonItems
        'The following lines will add a shortcut button to the ContextMenuBar.
        objContextMenuBar.Style = eDotNetBarStyle.StyleManagerControlled
        objContextMenuBar.Items.Add(objCMButtonItem)
    End Sub
    ''' <summary>
    ''' Leaves AdvTreeControl and DevItemPanel as Nothing, so only ContextMenuForListViewItem fits
    ''' this instance.
    ''' </summary>
    Public Sub New(ByVal ListViewName As ListView, ByVal BarName As Bar, Optional ByVal ExcludedButtonItems As ButtonItem() = Nothing, Optional ByVal IncludedButtonItems As ButtonItem() = Nothing)
        ListViewControl = ListViewName
        DevBarControl = BarName
        ExcludedItems = ExcludedButtonItems
        IncludedItems = IncludedButtonItems
        'The following lines will add a shortcut button to the ContextMenuBar.
        objContextMenuBar.Style = eDotNetBarStyle.StyleManagerControlled
        objContextMenuBar.Items.Add(objCMButtonItem)
    End Sub
    ''' <summary>
    ''' Leaves DevBarControl as Nothing, so pair it with ContextMenuFromItemPanelForAdvTreeNode. The
    ''' bar-based tree handler would hit Nothing while enumerating items, the Try block would catch
    ''' it, and no menu would appear.
    ''' </summary>
    Public Sub New(ByVal AdvTreeName As AdvTree, ByVal ItemPanelName As ItemPanel, Optional ByVal ExcludedButtonItems As ButtonItem() = Nothing, Optional ByVal IncludedButtonItems As ButtonItem() = Nothing)
        AdvTreeControl = AdvTreeName
        DevItemPanel = ItemPanelName
        ExcludedItems = ExcludedButtonItems
        IncludedItems = IncludedButtonItems
        'The following lines will add a shortcut button to the ContextMenuBar.
        objContextMenuBar.Style = eDotNetBarStyle.StyleManagerControlled
        objContextMenuBar.Items.Add(objCMButtonItem)
    End Sub
    ''' <summary>
    ''' AdvTreeControl must have been set by a constructor, because AddHandler on Nothing throws
    ''' NullReferenceException. Each call attaches the handler once more, so call it once per
    ''' instance.
    ''' </summary>
    Public Sub ContextMenuForAdvTreeNode()
        AddHandler AdvTreeControl.MouseClick, AddressOf AdvTreeContextMenuFromBar_MouseClick
    End Sub
    ''' <summary>
    ''' ListViewControl comes only from the ListView constructor; with any other constructor it is
    ''' Nothing, and AddHandler throws.
    ''' </summary>
    Public Sub ContextMenuForListViewItem()
        AddHandler ListViewControl.MouseClick, AddressOf ListViewContextMenuFromBar_MouseClick
    End Sub
    ''' <summary>
    ''' Uses the AdvTree and ItemPanel pair from the third constructor.
    ''' </summary>
    Public Sub ContextMenuFromItemPanelForAdvTreeNode()
        AddHandler AdvTreeControl.MouseClick, AddressOf AdvTreeContextMenuFromItemPanel_MouseClick
    End Sub
    Private Sub AdvTreeContextMenuFromBar_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            Try

                Dim adt As AdvTree = CType(sender, AdvTree)
                ' e.X and e.Y are client coordinates of the tree, which GetNodeAt expects. A click
                ' on empty space returns Nothing, and no menu is shown.
                Dim node As Node = adt.GetNodeAt(e.X, e.Y)
                If node IsNot Nothing Then
                    ' Clearing first drops the copies made on the previous click, so the menu
                    ' reflects the bar's current enabled and visible state.
                    objCMButtonItem.SubItems.Clear()
                    For Each item As Object In DevBarControl.Items
                        If (TypeOf item Is ButtonItem) Then
                            Dim itmButtonItem As ButtonItem = item
                            ' With both lists Nothing, every item passes. An item missing from
                            ' ExcludedItems passes; otherwise it passes only if IncludedItems
                            ' contains it. Example: with Excluded = {A} and Included = Nothing, B
                            ' is kept and A is dropped. With Excluded = Nothing and Included =
                            ' {C}, C is kept and every other item is dropped, since the second
                            ' branch needs a non-Nothing exclude list.
                            If (ExcludedItems Is Nothing AndAlso IncludedItems Is Nothing) Then
                            ElseIf (Not (ExcludedItems Is Nothing) AndAlso Not ExcludedItems.Contains(itmButtonItem)) Then
                            ElseIf (IncludedItems Is Nothing OrElse Not IncludedItems.Contains(itmButtonItem)) Then
                                Continue For
                            End If
                            ' Disabled or hidden source buttons are left out entirely rather than
                            ' shown greyed.
                            If (itmButtonItem.Enabled AndAlso itmButtonItem.Visible) Then
                                ' The menu gets a copy, not the bar's own item. The copy's fixed
                                ' size is reset and its tooltip cleared, so it sizes as a menu
                                ' entry and shows no tooltip.
                                Dim itmButton As ButtonItem = CType(itmButtonItem.Copy(), ButtonItem)
                                itmButton.ResetFixedSize()
                                itmButton.Tooltip = ""
                                objCMButtonItem.SubItems.Add(itmButton)
                            End If
                        End If
                    Next item
                    ' Control.MousePosition is in screen coordinates, unlike e.X and e.Y. When no
                    ' item passed the filter, nothing pops up.
                    If objCMButtonItem.SubItems.Count > 0 Then objCMButtonItem.PopupMenu(Control.MousePosition)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub ListViewContextMenuFromBar_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            Try
                Dim lvw As ListView = CType(sender, ListView)
                ' GetItemAt returns Nothing on blank list space, which suppresses the menu.
                Dim lvi As ListViewItem = lvw.GetItemAt(e.X, e.Y)
                If (lvi IsNot Nothing) Then
                    objCMButtonItem.SubItems.Clear()
                    For Each item As Object In DevBarControl.Items
                        If (TypeOf item Is ButtonItem) Then
                            Dim itmButtonItem As ButtonItem = item
                            If (ExcludedItems Is Nothing AndAlso IncludedItems Is Nothing) Then
                            ElseIf (Not (ExcludedItems Is Nothing) AndAlso Not ExcludedItems.Contains(itmButtonItem)) Then
                            ElseIf (IncludedItems Is Nothing OrElse Not IncludedItems.Contains(itmButtonItem)) Then
                                Continue For
                            End If
                            If (itmButtonItem.Enabled AndAlso itmButtonItem.Visible) Then
                                Dim itmButton As ButtonItem = CType(itmButtonItem.Copy(), ButtonItem)
                                itmButton.ResetFixedSize()
                                itmButton.Tooltip = ""
                                objCMButtonItem.SubItems.Add(itmButton)
                            End If
                        End If
                    Next item
                    If objCMButtonItem.SubItems.Count > 0 Then objCMButtonItem.PopupMenu(Control.MousePosition)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub AdvTreeContextMenuFromItemPanel_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            Try
                Dim adt As AdvTree = CType(sender, AdvTree)
                Dim node As Node = adt.GetNodeAt(e.X, e.Y)
                If node IsNot Nothing Then
                    objCMButtonItem.SubItems.Clear()
                    ' Same filter and copy steps as the bar-based handlers, but the items come
                    ' from DevItemPanel instead of DevBarControl.
                    For Each item As Object In DevItemPanel.Items
                        If (TypeOf item Is ButtonItem) Then
                            Dim itmButtonItem As ButtonItem = item
                            If (ExcludedItems Is Nothing AndAlso IncludedItems Is Nothing) Then
                            ElseIf (Not (ExcludedItems Is Nothing) AndAlso Not ExcludedItems.Contains(itmButtonItem)) Then
                            ElseIf (IncludedItems Is Nothing OrElse Not IncludedItems.Contains(itmButtonItem)) Then
                                Continue For
                            End If
                            If (itmButtonItem.Enabled AndAlso itmButtonItem.Visible) Then
                                Dim itmButton As ButtonItem = CType(itmButtonItem.Copy(), ButtonItem)
                                itmButton.ResetFixedSize()
                                itmButton.Tooltip = ""
                                objCMButtonItem.SubItems.Add(itmButton)
                            End If
                        End If
                    Next item
                    If objCMButtonItem.SubItems.Count > 0 Then objCMButtonItem.PopupMenu(Control.MousePosition)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
End Class
