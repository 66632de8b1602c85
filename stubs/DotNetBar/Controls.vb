' Stand-in for the DevComponents DotNetBar controls (see DotNetBar.vb).
Imports System.Drawing.Imaging

Namespace DevComponents.DotNetBar.Controls

    Public Class TextBoxX
        Inherits TextBox
        Public ReadOnly Property Border As New ControlStyle
    End Class

    ''' <summary>
    ''' Shows its image across its width with a fading mirror image below it.
    ''' </summary>
    Public Class ReflectionImage
        Inherits Control
        Private shownImage As Image
        Public ReadOnly Property BackgroundStyle As New ControlStyle

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Image() As Image
            Get
                Return shownImage
            End Get
            Set(ByVal value As Image)
                shownImage = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If shownImage Is Nothing OrElse shownImage.Width = 0 Then Return
            Dim imageHeight As Integer = Math.Min(Height \ 2, Width * shownImage.Height \ shownImage.Width)
            e.Graphics.DrawImage(shownImage, 0, 0, Width, imageHeight)
            Using mirror As New Bitmap(shownImage), fade As New ImageAttributes()
                mirror.RotateFlip(RotateFlipType.RotateNoneFlipY)
                fade.SetColorMatrix(New ColorMatrix With {.Matrix33 = 0.35F})
                e.Graphics.DrawImage(mirror, New Rectangle(0, imageHeight, Width, imageHeight), 0, 0, mirror.Width, mirror.Height, GraphicsUnit.Pixel, fade)
            End Using
        End Sub
    End Class

End Namespace
