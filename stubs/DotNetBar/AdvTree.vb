' Stand-in for the DevComponents AdvTree control (see DotNetBar.vb).

Namespace DevComponents.AdvTree

    ''' <summary>
    ''' This Node has only text and no child nodes, so the stub draws a flat list of rows. The
    ''' DotNetBar AdvTree shows its nodes as a tree.
    ''' </summary>
    Public Class Node
        Public Property Text As String = ""
    End Class

    Public Class ColumnWidth
        Public Property Absolute As Integer
    End Class

    Public Class ColumnHeader
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public ReadOnly Property Width As New ColumnWidth
    End Class

    ''' <summary>
    ''' A tree drawn as a header row of its visible columns over one row for each node.
    ''' </summary>
    Public Class AdvTree
        Inherits Control
        Public ReadOnly Property Nodes As New List(Of Node)
        Public ReadOnly Property Columns As New List(Of ColumnHeader)

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.Window
        End Sub

        Private ReadOnly Property RowHeight() As Integer
            Get
                Return Font.Height + 4
            End Get
        End Property

        Private ReadOnly Property HeaderHeight() As Integer
            Get
                Return If(Columns.Any(Function(c) c.Visible), RowHeight, 0)
            End Get
        End Property

        ''' <summary>
        ''' The node drawn at a client point, or Nothing on the header or on empty space.
        ''' </summary>
        Public Function GetNodeAt(ByVal x As Integer, ByVal y As Integer) As Node
            If x < 0 OrElse x >= ClientSize.Width OrElse y < HeaderHeight Then Return Nothing
            Dim row As Integer = (y - HeaderHeight) \ RowHeight
            Return If(row < Nodes.Count, Nodes(row), Nothing)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim left As Integer = 0
            For Each column As ColumnHeader In Columns.Where(Function(c) c.Visible)
                Dim cell As New Rectangle(left, 0, column.Width.Absolute, RowHeight)
                ControlPaint.DrawButton(e.Graphics, cell, ButtonState.Normal)
                TextRenderer.DrawText(e.Graphics, column.Text, Font, cell, ForeColor, TextFormatFlags.VerticalCenter)
                left += cell.Width
            Next
            For row As Integer = 0 To Nodes.Count - 1
                TextRenderer.DrawText(e.Graphics, Nodes(row).Text, Font, New Rectangle(2, HeaderHeight + row * RowHeight, ClientSize.Width - 2, RowHeight), _
                                      ForeColor, TextFormatFlags.VerticalCenter)
            Next
        End Sub
    End Class

End Namespace
