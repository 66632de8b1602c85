Imports System.Runtime.InteropServices

''' <summary>
''' Thin wrapper over one shell IKnownFolder object. Every member calls straight through, so COM
''' errors reach the caller as exceptions.
''' </summary>
Public Class KnownFolder
    Dim IKF As IKnownFolder = Nothing

    ''' <summary>
    ''' Friend, so only code in this assembly can build one. A Nothing argument is stored as is, and
    ''' every member then throws NullReferenceException.
    ''' </summary>
    Friend Sub New(ByVal objIKnownFolder As IKnownFolder)
        IKF = objIKnownFolder
    End Sub

    ''' <summary>
    ''' Retrieves/Sets the current path of this known folder
    ''' </summary>
    ''' <value>The current path</value>
    Public Property Path() As String
        Get
            Return GetPath(KnownFolderRetrievalOptions.None)
        End Get
        Set(ByVal value As String)
            ' Assigning Path redirects the known folder itself in Windows, not a copy held here,
            ' and it uses default options.
            SetPath(value, KnownFolderRetrievalOptions.None)
        End Set
    End Property

    ''' <summary>
    ''' Retrieves the physical folder path with specific retrieval options
    ''' </summary>
    ''' <param name="options">Retrieval options</param>
    ''' <returns>Path of the folder</returns>
    ''' <exception cref="FileNotFoundException">The known folder doesn't exist</exception>
    Public Function GetPath(ByVal options As KnownFolderRetrievalOptions) As String
        Return IKF.GetPath(options)
    End Function

    ''' <summary>
    ''' Set the physical folder path
    ''' </summary>
    ''' <param name="path">The new path</param>
    ''' <param name="options">Set path options</param>
    ''' <exception cref="ArgumentNullException">path is null</exception>
    ''' <exception cref="FileNotFoundException">The known folder doesn't exist or can not be created</exception>
    ''' <exception cref="ArgumentException">The supplied path isn't absolute</exception>
    ''' <exception cref="COMException">HRESULT: InvalidFlags (0x80070057 - E_INVALIDARG)</exception>
    Public Sub SetPath(ByVal path As String, ByVal options As KnownFolderRetrievalOptions)
        ' The interface takes options before path, the reverse of this method's parameters.
        IKF.SetPath(options, path)
    End Sub

    ''' <summary>
    ''' Retrieves the GUID of this known folder
    ''' </summary>
    ''' <value>A GUID</value>
    Public ReadOnly Property Id() As Guid
        Get
            Return IKF.GetId
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the type of this known folder
    ''' </summary>
    ''' <value>A GUID</value>
    Public ReadOnly Property FolderType() As Guid
        Get
            Return IKF.GetFolderType
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the category of this known folder
    ''' </summary>
    ''' <value>The category of this known folder</value>
    Public ReadOnly Property Category() As KnownFolderCategory
        Get
            Return IKF.GetCategory
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the redirection capabilities of this known folder
    ''' </summary>
    ''' <value>Redirection capabilities of this known folder</value>
    Public ReadOnly Property RedirectionCapabilities() As KnownFolderRedirectionCapabilities
        Get
            Return IKF.GetRedirectionCapabilities
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the definition of a known Folder
    ''' </summary>
    ''' <returns>The Definition of a known Folder</returns>
    Public Function GetDefinition() As KnownFolderDefinition
        Dim objKFD As New KnownFolderDefinition, nkfd As NativeKnownFolderDefinition

        ' The native definition's strings are COM task memory owned by this method. PtrToStringUni
        ' copies each one, so the Finally can free all eight even when a copy throws. A null
        ' pointer yields Nothing, and freeing it does nothing.
        IKF.GetFolderDefinition(nkfd)
        Try
            objKFD.Category = nkfd.Category
            objKFD.Name = Marshal.PtrToStringUni(nkfd.pszName)
            objKFD.Description = Marshal.PtrToStringUni(nkfd.pszDescription)
            objKFD.ParentID = nkfd.ParentID
            objKFD.RelativePath = Marshal.PtrToStringUni(nkfd.pszRelativePath)
            objKFD.ParsingName = Marshal.PtrToStringUni(nkfd.pszParsingName)
            objKFD.Tooltip = Marshal.PtrToStringUni(nkfd.pszTooltip)
            objKFD.LocalizedNameResource = Marshal.PtrToStringUni(nkfd.pszLocalizedName)

            '// 在 Windows 建立可读名称
            objKFD.FriendlyLocalizedName = GetResourceStringFromFile.GetResourceFromIndirectString(objKFD.LocalizedNameResource)
            objKFD.IconResource = Marshal.PtrToStringUni(nkfd.pszIcon)
            objKFD.Security = Marshal.PtrToStringUni(nkfd.pszSecurity)
            objKFD.Attributes = CType(CInt(nkfd.dwAttributes), IO.FileAttributes)
            objKFD.DefinitionFlags = nkfd.DefinitionFlags
            objKFD.FolderTypeID = nkfd.FolderTypeID
        Finally
            Marshal.FreeCoTaskMem(nkfd.pszName)
            Marshal.FreeCoTaskMem(nkfd.pszDescription)
            Marshal.FreeCoTaskMem(nkfd.pszRelativePath)
            Marshal.FreeCoTaskMem(nkfd.pszParsingName)
            Marshal.FreeCoTaskMem(nkfd.pszTooltip)
            Marshal.FreeCoTaskMem(nkfd.pszLocalizedName)
            Marshal.FreeCoTaskMem(nkfd.pszIcon)
            Marshal.FreeCoTaskMem(nkfd.pszSecurity)
        End Try
        Return objKFD
    End Function
End Class
