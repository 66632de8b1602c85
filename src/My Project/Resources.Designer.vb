Namespace My.Resources
    ''' <summary>
    ''' The library's own texts, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Private ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("W7MPCL.Resources", GetType(Resources).Assembly)

        Friend ReadOnly Property Var_Done_ModuleVariable_20() As String
            Get
                Return ResourceManager.GetString("Var_Done_ModuleVariable_20")
            End Get
        End Property

        Friend ReadOnly Property Var_Done_ModuleVariable_16() As String
            Get
                Return ResourceManager.GetString("Var_Done_ModuleVariable_16")
            End Get
        End Property
    End Module
End Namespace
