<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents PanelEx2 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
    Friend WithEvents txtXPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ReflectionImage1 As DevComponents.DotNetBar.Controls.ReflectionImage
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    'NOTE: 下面的过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.ReflectionImage1 = New DevComponents.DotNetBar.Controls.ReflectionImage()
        Me.txtXPassword = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.PanelEx2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProduct
        '
        Me.lblProduct.BackColor = System.Drawing.Color.Transparent
        Me.lblProduct.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblProduct.Font = New System.Drawing.Font(My.Resources.WordResources.FontName, 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.lblProduct.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblProduct.Image = CType(resources.GetObject("lblProduct.Image"), System.Drawing.Image)
        Me.lblProduct.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblProduct.Location = New System.Drawing.Point(0, 0)
        Me.lblProduct.Name = My.Resources.WordResources.lblProduct
        Me.lblProduct.Size = New System.Drawing.Size(216, 39)
        Me.lblProduct.TabIndex = 0
        Me.lblProduct.Text = My.Resources.WordResources.lblText
        Me.lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer1
        '
        '
        'PanelEx2
        '
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx2.Controls.Add(Me.btnExit)
        Me.PanelEx2.Controls.Add(Me.btnOK)
        Me.PanelEx2.Controls.Add(Me.ReflectionImage1)
        Me.PanelEx2.Controls.Add(Me.txtXPassword)
        Me.PanelEx2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx2.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx2.Name = My.Resources.WordResources.PanelEx2
        Me.PanelEx2.Size = New System.Drawing.Size(301, 161)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 15
        '
        'btnExit
        '
        Me.btnExit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Location = New System.Drawing.Point(129, 127)
        Me.btnExit.Name = My.Resources.WordResources.btnExit
        Me.btnExit.Size = New System.Drawing.Size(81, 26)
        Me.btnExit.TabIndex = 13
        Me.btnExit.Text = My.Resources.WordResources.strExit
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOK.Location = New System.Drawing.Point(213, 127)
        Me.btnOK.Name = My.Resources.WordResources.btnOK
        Me.btnOK.Size = New System.Drawing.Size(81, 26)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = My.Resources.WordResources.strOK
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'ReflectionImage1
        '
        '
        '
        '
        Me.ReflectionImage1.BackgroundStyle.Class = ""
        Me.ReflectionImage1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ReflectionImage1.Image = CType(resources.GetObject("ReflectionImage1.Image"), System.Drawing.Image)
        Me.ReflectionImage1.Location = New System.Drawing.Point(14, 10)
        Me.ReflectionImage1.Name = My.Resources.WordResources.ReflectionImage1
        Me.ReflectionImage1.Size = New System.Drawing.Size(46, 106)
        Me.ReflectionImage1.TabIndex = 11
        '
        'txtXPassword
        '
        '
        '
        '
        Me.txtXPassword.Border.Class = My.Resources.WordResources.TextBoxBorder
        Me.txtXPassword.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtXPassword.Location = New System.Drawing.Point(71, 38)
        Me.txtXPassword.Name = My.Resources.WordResources.txtXPassword
        Me.txtXPassword.Size = New System.Drawing.Size(206, 24)
        Me.txtXPassword.TabIndex = 10
        Me.txtXPassword.UseSystemPasswordChar = True
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2007Blue
        '
        'frmLogin
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.btnExit
        Me.ClientSize = New System.Drawing.Size(301, 161)
        Me.Controls.Add(Me.PanelEx2)
        Me.Font = New System.Drawing.Font(My.Resources.WordResources.FontName, 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = My.Resources.WordResources.frmLogin
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.PanelEx2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
