Namespace My.Resources
    ''' <summary>
    ''' The login dialog's texts, font family and control names, read from WordResources.resx.
    ''' </summary>
    Friend Class WordResources
        Private Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("W7MPCL.WordResources", GetType(WordResources).Assembly)

        Friend Shared ReadOnly Property lblText() As String
            Get
                Return ResourceManager.GetString("lblText")
            End Get
        End Property

        Friend Shared ReadOnly Property PasswordError() As String
            Get
                Return ResourceManager.GetString("PasswordError")
            End Get
        End Property

        Friend Shared ReadOnly Property FontName() As String
            Get
                Return ResourceManager.GetString("FontName")
            End Get
        End Property

        Friend Shared ReadOnly Property lblProduct() As String
            Get
                Return ResourceManager.GetString("lblProduct")
            End Get
        End Property

        Friend Shared ReadOnly Property PanelEx2() As String
            Get
                Return ResourceManager.GetString("PanelEx2")
            End Get
        End Property

        Friend Shared ReadOnly Property btnExit() As String
            Get
                Return ResourceManager.GetString("btnExit")
            End Get
        End Property

        Friend Shared ReadOnly Property strExit() As String
            Get
                Return ResourceManager.GetString("strExit")
            End Get
        End Property

        Friend Shared ReadOnly Property btnOK() As String
            Get
                Return ResourceManager.GetString("btnOK")
            End Get
        End Property

        Friend Shared ReadOnly Property strOK() As String
            Get
                Return ResourceManager.GetString("strOK")
            End Get
        End Property

        Friend Shared ReadOnly Property ReflectionImage1() As String
            Get
                Return ResourceManager.GetString("ReflectionImage1")
            End Get
        End Property

        Friend Shared ReadOnly Property TextBoxBorder() As String
            Get
                Return ResourceManager.GetString("TextBoxBorder")
            End Get
        End Property

        Friend Shared ReadOnly Property txtXPassword() As String
            Get
                Return ResourceManager.GetString("txtXPassword")
            End Get
        End Property

        Friend Shared ReadOnly Property frmLogin() As String
            Get
                Return ResourceManager.GetString("frmLogin")
            End Get
        End Property
    End Class
End Namespace
