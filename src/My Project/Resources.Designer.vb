Namespace My.Resources
    ''' <summary>
    ''' The library's own texts, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Private ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("W7MPCL.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property TitleStatusPrefix() As String
            Get
                Return ResourceManager.GetString("TitleStatusPrefix")
            End Get
        End Property

        Friend ReadOnly Property TitleStatusSuffix() As String
            Get
                Return ResourceManager.GetString("TitleStatusSuffix")
            End Get
        End Property
    End Module
End Namespace
