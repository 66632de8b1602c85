' Stand-in for the DevComponents DotNetBar control library, which no registry here serves: a small
' replacement built on Windows Forms, written from W7MPCL's callers, with only the members they use.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace DevComponents.DotNetBar

    Public Enum eStyle
        Office2007Blue
    End Enum

    Public Enum eDotNetBarStyle
        StyleManagerControlled
    End Enum

    Public Enum eColorSchemePart
        None
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
    End Enum

    Public Enum eBorderType
        None
        SingleLine
    End Enum

    Public Enum eCornerType
        Square
    End Enum

    ''' <summary>
    ''' Holds the style whose colour scheme every StyleManagerControlled control is drawn with.
    ''' </summary>
    Public Class StyleManager
        Inherits Component
        Private Shared currentStyle As eStyle

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ManagerStyle() As eStyle
            Get
                Return currentStyle
            End Get
            Set(ByVal value As eStyle)
                currentStyle = value
                For Each openForm As Form In Application.OpenForms
                    openForm.Invalidate(True)
                Next
            End Set
        End Property

        ''' <summary>
        ''' The colour that the current style gives a part of the scheme. Office2007Blue, the only
        ''' style here, has light blue panels with a dark blue border and text.
        ''' </summary>
        Friend Shared Function SchemeColor(ByVal part As eColorSchemePart) As Color
            Select Case part
                Case eColorSchemePart.PanelBackground
                    Return Color.FromArgb(227, 239, 255)
                Case eColorSchemePart.PanelBackground2
                    Return Color.FromArgb(175, 210, 255)
                Case eColorSchemePart.PanelBorder
                    Return Color.FromArgb(101, 147, 207)
                Case Else
                    Return Color.FromArgb(21, 66, 139)
            End Select
        End Function
    End Class

    ''' <summary>
    ''' A colour taken from a part of the style manager's scheme.
    ''' </summary>
    Public Class PartColor
        Public Property ColorSchemePart As eColorSchemePart

        Friend Function GetColor(ByVal fallback As Color) As Color
            If ColorSchemePart = eColorSchemePart.None Then Return fallback
            Return StyleManager.SchemeColor(ColorSchemePart)
        End Function
    End Class

    Public Class ControlStyle
        Public Property [Class] As String = ""
        Public Property CornerType As eCornerType
        Public Property Alignment As StringAlignment
        Public Property Border As eBorderType
        Public Property GradientAngle As Integer
        Public ReadOnly Property BackColor1 As New PartColor
        Public ReadOnly Property BackColor2 As New PartColor
        Public ReadOnly Property BorderColor As New PartColor
        Public ReadOnly Property ForeColor As New PartColor
    End Class

    ''' <summary>
    ''' A panel filled with a gradient between its two back colours, with an optional border and its
    ''' text drawn in the style's fore colour.
    ''' </summary>
    Public Class PanelEx
        Inherits Panel
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public ReadOnly Property Style As New ControlStyle

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            Dim area As Rectangle = ClientRectangle
            If area.Width = 0 OrElse area.Height = 0 Then Return
            Using fill As New LinearGradientBrush(area, Style.BackColor1.GetColor(BackColor), Style.BackColor2.GetColor(BackColor), Style.GradientAngle)
                e.Graphics.FillRectangle(fill, area)
            End Using
            If Style.Border = eBorderType.SingleLine Then
                Using line As New Pen(Style.BorderColor.GetColor(ForeColor))
                    e.Graphics.DrawRectangle(line, 0, 0, area.Width - 1, area.Height - 1)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using format As New StringFormat With {.Alignment = Style.Alignment, .LineAlignment = StringAlignment.Center}, brush As New SolidBrush(Style.ForeColor.GetColor(ForeColor))
                e.Graphics.DrawString(Text, Font, brush, ClientRectangle, format)
            End Using
        End Sub
    End Class

    Public Class BaseItem
        Private subItemList As New List(Of BaseItem)
        Private popup As ContextMenuStrip
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property Image As Image
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Tooltip As String = ""
        Public Event Click As EventHandler

        Public ReadOnly Property SubItems() As List(Of BaseItem)
            Get
                Return subItemList
            End Get
        End Property

        ''' <summary>
        ''' Does what a click on the item does.
        ''' </summary>
        Public Sub RaiseClick()
            If Enabled Then RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' A separate item with the same text, image, state, click handlers and copied sub items.
        ''' </summary>
        Public Function Copy() As BaseItem
            Dim itemCopy As BaseItem = CType(MemberwiseClone(), BaseItem)
            itemCopy.popup = Nothing
            itemCopy.subItemList = subItemList.Select(Function(item) item.Copy()).ToList()
            Return itemCopy
        End Function

        ''' <summary>
        ''' Shows the visible sub items as a pop-up menu at a screen point. Choosing an entry clicks
        ''' its item. The menu shown before is disposed.
        ''' </summary>
        Public Sub PopupMenu(ByVal screenPoint As Point)
            If popup IsNot Nothing Then popup.Dispose()
            popup = New ContextMenuStrip()
            For Each item As BaseItem In subItemList.Where(Function(i) i.Visible)
                Dim chosen As BaseItem = item
                Dim entry As New ToolStripMenuItem(item.Text, item.Image) With {.Enabled = item.Enabled}
                AddHandler entry.Click, Sub() chosen.RaiseClick()
                popup.Items.Add(entry)
            Next
            popup.Show(screenPoint)
        End Sub
    End Class

    Public Class ButtonItem
        Inherits BaseItem
        Friend Bounds As Rectangle
        Public Property FixedSize As Size
        Public Property ImageFixedSize As Size

        ''' <summary>
        ''' The size the button is shown at: its fixed size, else what its image and text need.
        ''' </summary>
        Public ReadOnly Property Size() As Size
            Get
                If Not FixedSize.IsEmpty Then Return FixedSize
                Dim textSize As Size = TextRenderer.MeasureText(Text, SystemFonts.MenuFont)
                Return New Size(ImageSize.Width + textSize.Width + 8, Math.Max(ImageSize.Height, textSize.Height) + 6)
            End Get
        End Property

        Private ReadOnly Property ImageSize() As Size
            Get
                If ImageFixedSize.IsEmpty AndAlso Image IsNot Nothing Then Return Image.Size
                Return ImageFixedSize
            End Get
        End Property

        Public Sub ResetFixedSize()
            FixedSize = New Size()
        End Sub

        Friend Sub Paint(ByVal graphics As Graphics, ByVal font As Font)
            Dim imageArea As New Rectangle(Bounds.X + 3, Bounds.Y + (Bounds.Height - ImageSize.Height) \ 2, ImageSize.Width, ImageSize.Height)
            If Image IsNot Nothing Then graphics.DrawImage(Image, imageArea)
            TextRenderer.DrawText(graphics, Text, font, New Rectangle(imageArea.Right + 2, Bounds.Y, Bounds.Right - imageArea.Right - 2, Bounds.Height), _
                                  If(Enabled, SystemColors.ControlText, SystemColors.GrayText), TextFormatFlags.VerticalCenter)
        End Sub
    End Class

    ''' <summary>
    ''' A combo box item; its sizes are those of the combo box it holds.
    ''' </summary>
    Public Class ComboBoxItem
        Inherits BaseItem
        Private ReadOnly combo As New ComboBox With {.DrawMode = DrawMode.OwnerDrawFixed}

        Public Property ItemHeight() As Integer
            Get
                Return combo.ItemHeight
            End Get
            Set(ByVal value As Integer)
                combo.ItemHeight = value
            End Set
        End Property

        Public Property ComboWidth() As Integer
            Get
                Return combo.Width
            End Get
            Set(ByVal value As Integer)
                combo.Width = value
            End Set
        End Property

        Public Property DropDownWidth() As Integer
            Get
                Return combo.DropDownWidth
            End Get
            Set(ByVal value As Integer)
                combo.DropDownWidth = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Draws its visible buttons in a row, or a column, at the size each is shown at, and clicks the
    ''' button under a left click.
    ''' </summary>
    Public MustInherit Class ItemContainer
        Inherits Control
        Private ReadOnly vertical As Boolean
        Protected spacing As Integer
        Public ReadOnly Property Items As New List(Of BaseItem)

        Protected Sub New(ByVal vertical As Boolean)
            Me.vertical = vertical
            DoubleBuffered = True
        End Sub

        Private Function Buttons() As IEnumerable(Of ButtonItem)
            Return Items.OfType(Of ButtonItem)().Where(Function(b) b.Visible)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim position As New Point(0, 0)
            For Each button As ButtonItem In Buttons()
                button.Bounds = New Rectangle(position, button.Size)
                button.Paint(e.Graphics, Font)
                If vertical Then position.Y += button.Bounds.Height + spacing Else position.X += button.Bounds.Width + spacing
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button <> MouseButtons.Left Then Return
            Dim hit As ButtonItem = Buttons().FirstOrDefault(Function(b) b.Bounds.Contains(e.Location))
            If hit IsNot Nothing Then hit.RaiseClick()
        End Sub
    End Class

    Public Class Bar
        Inherits ItemContainer

        Public Sub New()
            MyBase.New(False)
        End Sub
    End Class

    Public Class ItemPanel
        Inherits ItemContainer

        Public Sub New()
            MyBase.New(True)
        End Sub

        Public Property ItemSpacing() As Integer
            Get
                Return spacing
            End Get
            Set(ByVal value As Integer)
                spacing = value
                Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds the menu buttons whose sub items pop up as context menus.
    ''' </summary>
    Public Class ContextMenuBar
        Inherits Component
        Public Property Style As eDotNetBarStyle
        Public ReadOnly Property Items As New List(Of BaseItem)
    End Class

    ''' <summary>
    ''' A wizard's frame: Back, Next, Finish and Cancel buttons in a row along its bottom.
    ''' </summary>
    Public Class Wizard
        Inherits UserControl
        Private ReadOnly buttonRow As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft}

        Public Sub New()
            For Each caption As String In {"Cancel", "Finish", "Next >", "< Back"}
                buttonRow.Controls.Add(New Button With {.Text = caption})
            Next
            Controls.Add(buttonRow)
            ButtonHeight = 22
        End Sub

        Public Property ButtonHeight() As Integer
            Get
                Return buttonRow.Controls(0).Height
            End Get
            Set(ByVal value As Integer)
                For Each button As Control In buttonRow.Controls
                    button.Height = value
                Next
                buttonRow.Height = value + 8
            End Set
        End Property
    End Class

End Namespace
