' Reads the user's applied DPI setting from the registry and turns it into a scale factor relative
' to 96, then multiplies the current sizes of WinForms and DevComponents controls by that factor.
' Each adjust routine scales whatever size the control has now, so calling one twice on the same
' control scales it twice. Every routine swallows exceptions, so a failure partway through a loop
' leaves the earlier items already rescaled.
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms

Public Class DPI

    ''' <summary>
    ''' Backed by the AppliedDPI value under the current user's WindowMetrics key, with 96 passed as
    ''' the fallback argument when reading.
    ''' </summary>
    Public Shared Property AppliedDPI() As Integer
        Get
            Return MyClsREG_DWORD.GetRegValue(Microsoft.Win32.Registry.CurrentUser, _
                                            "Control Panel\Desktop\WindowMetrics", _
                                            "AppliedDPI", 96)
        End Get
        Set(ByVal value As Integer)
            MyClsREG_DWORD.SetRegValue(Microsoft.Win32.Registry.CurrentUser, _
                                        "Control Panel\Desktop\WindowMetrics", _
                                        "AppliedDPI", value, -2)
        End Set
    End Property

    ''' <summary>
    ''' Falls back to 1 when reading the setting throws. Each call reads the registry again.
    ''' </summary>
    Public Shared Function GetDPIScale() As Single
        Dim DPIScale As Single = 1
        Try
            ' The / operator divides as floating point, so 120 gives 1.25 rather than truncating
            ' to 1.
            DPIScale = AppliedDPI / 96
        Catch ex As Exception
        End Try
        Return DPIScale
    End Function

    Public Shared Sub SetListViewColumnWidth(ByVal ListViewName As ListView)
        Dim ColumnHeader1 As ColumnHeader
        Try
            For Each ColumnHeader1 In ListViewName.Columns
                ' Width is an Integer, so the Single product is rounded on assignment: 75 at scale
                ' 1.25 gives 93.75, stored as 94.
                ColumnHeader1.Width = ColumnHeader1.Width * GetDPIScale()
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SetTreeViewItemHeight(ByVal TreeViewName As TreeView)
        Try
            TreeViewName.ItemHeight = TreeViewName.ItemHeight * GetDPIScale()
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SetAdvTreeColumnWidth(ByVal AdvTreeName As DevComponents.AdvTree.AdvTree)
        Dim ColumnHeader1 As DevComponents.AdvTree.ColumnHeader
        Try
            For Each ColumnHeader1 In AdvTreeName.Columns
                ' Hidden columns keep their widths.
                If ColumnHeader1.Visible = True Then
                    ColumnHeader1.Width.Absolute = ColumnHeader1.Width.Absolute * GetDPIScale()
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SetComboBoxItemSize(ByVal ComboBoxItemName As DevComponents.DotNetBar.ComboBoxItem)
        Try
            ComboBoxItemName.ItemHeight = ComboBoxItemName.ItemHeight * GetDPIScale()
            ComboBoxItemName.ComboWidth = ComboBoxItemName.ComboWidth * GetDPIScale()
            ComboBoxItemName.DropDownWidth = ComboBoxItemName.DropDownWidth * GetDPIScale()
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SetWizardButtonHeight(ByVal WizardName As DevComponents.DotNetBar.Wizard)
        Try
            WizardName.ButtonHeight = WizardName.ButtonHeight * GetDPIScale()
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SetBarHeight(ByVal BarName As DevComponents.DotNetBar.Bar, ByVal ImageOnAbove As Boolean)
        Dim barbasefixedheight As Integer
        Dim DPIScale As Single = GetDPIScale()

        ' Unscaled base height: 48 when the image sits above the text, 40 otherwise.
        If ImageOnAbove Then
            barbasefixedheight = 48
        Else
            barbasefixedheight = 40
        End If
        Try

            Dim baseitem1 As DevComponents.DotNetBar.BaseItem
            Dim buttonwidth As Integer
            Dim buttonitem1 As DevComponents.DotNetBar.ButtonItem
            For Each baseitem1 In BarName.Items

                If TypeOf baseitem1 Is DevComponents.DotNetBar.ButtonItem Then
                    buttonitem1 = baseitem1
                    ' Extra width is only the growth of the image. An image width of 32 at scale
                    ' 1.5 adds 16. This reads ImageFixedSize before the next line rescales it, so
                    ' the order of these lines matters.
                    buttonwidth = buttonitem1.ImageFixedSize.Width * (DPIScale - 1)
                    ' Height is rebuilt from the base rather than from the current size, so at
                    ' scale 1.5 it is 60 or 72.
                    buttonitem1.FixedSize = New Size(buttonitem1.Size.Width + buttonwidth, barbasefixedheight * DPIScale)
                    buttonitem1.ImageFixedSize = New Size(buttonitem1.ImageFixedSize.Width * DPIScale, buttonitem1.ImageFixedSize.Height * DPIScale)
                End If

            Next

        Catch ex As Exception
        End Try
    End Sub

    Public Shared Sub SetItemPanelImageFixedSize(ByVal ItemPaneName As DevComponents.DotNetBar.ItemPanel)
        Dim DPIScale As Single = GetDPIScale()
        Try
            Dim baseitem1 As DevComponents.DotNetBar.BaseItem
            Dim buttonitem1 As DevComponents.DotNetBar.ButtonItem
            For Each baseitem1 In ItemPaneName.Items
                If TypeOf baseitem1 Is DevComponents.DotNetBar.ButtonItem Then
                    buttonitem1 = baseitem1
                    buttonitem1.ImageFixedSize = New Size(buttonitem1.ImageFixedSize.Width * DPIScale, buttonitem1.ImageFixedSize.Height * DPIScale)
                End If
            Next
            ' Spacing between items is scaled once, after every button image has been resized.
            ItemPaneName.ItemSpacing = ItemPaneName.ItemSpacing * DPIScale
        Catch ex As Exception
        End Try
    End Sub

End Class
