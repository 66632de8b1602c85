Imports DevComponents.DotNetBar

Public Class DotNetBarColorSchemeType
    ''' <summary>
    ''' Applies the library's colour scheme, Office 2007 blue, to the controls that the style
    ''' manager controls.
    ''' </summary>
    Public Shared Sub SetDotNetBarColorSchemeStyle(ByVal StyleManagerName As StyleManager)
        StyleManagerName.ManagerStyle = eStyle.Office2007Blue
    End Sub
End Class
