' Supplies fixed product details and a version string through shared properties. It also declares
' the types used to reach the Windows shell's known-folder manager and shell-link data through COM
' interop. The enums and the native definition structure mirror shell values and layout, while
' KnownFolderDefinition carries the same data as .NET strings. IKnownFolderManager hands out
' IKnownFolder objects, whose GetFolderDefinition fills the native structure with string pointers.
' The interface members are declared in slot order, so they must not be reordered or trimmed.
Imports System.Reflection

''' <summary>
''' Every value is a hard-coded string. The properties are Shared, so callers need no instance.
''' </summary>
Public Class SoftwareInfo
    Public Shared ReadOnly Property CompanyName() As String
        Get
            Return "West Wind"
        End Get
    End Property
    Public Shared ReadOnly Property ProductName() As String
        Get
            Return "Windows 7 Manager Portable Companion"
        End Get
    End Property
    Public Shared ReadOnly Property CompanyURL() As String
        Get
            Return "http://windows7manager.64bit.nl/"
        End Get
    End Property
    Public Shared ReadOnly Property ContactMail() As String
        Get
            Return "cynemex@hotmail.com"
        End Get
    End Property
    Public Shared ReadOnly Property SupportMail() As String
        Get
            Return "cynemex@hotmail.com"
        End Get
    End Property
    Public Shared ReadOnly Property SuggestionMail() As String
        Get
            Return "cynemex@hotmail.com"
        End Get
    End Property
    Public Shared ReadOnly Property MyBuyNowLink() As String
        Get
            Return "http://www.64bit.nl/cynemex/WM.htm"
        End Get
    End Property
    Public Shared ReadOnly Property ProductVersion() As String
        Get
            Dim myAssembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Return "Version " & myAssembly.GetName().Version.ToString.Substring(0, 5)
        End Get
    End Property
End Class

#Region "Retrieving Known Folders"

#Region "Enums"

''' <summary>
''' Bit flags combined with Or, stored in the DefinitionFlags field of both definition structures.
''' </summary>
<Flags()> _
Public Enum KnownFolderDefinitionFlags
    LocalRedirectOnly = &H2
    Roamable = &H4
    Precreate = &H8
End Enum

''' <summary>
''' Numbering starts at 1, giving Fixed = 2, Common = 3 and PerUser = 4, so a zeroed value matches
''' no named category.
''' </summary>
Public Enum KnownFolderCategory
    Virtual = 1
    Fixed
    Common
    PerUser
End Enum

''' <summary>
''' ExactMatch = 0 and NearestParentMatch = 1; passed as the mode of FindFolderFromPath.
''' </summary>
Public Enum KnownFolderFindMode
    ExactMatch
    NearestParentMatch
End Enum

''' <summary>
''' AllowAll (&amp;HFF) spans the low byte, including Redirectable. DenyAll (&amp;HFFF00) spans the
''' bits above it, including all three Deny values. A capability can therefore be tested with And
''' against either mask.
''' </summary>
Public Enum KnownFolderRedirectionCapabilities
    AllowAll = &HFF
    Redirectable = &H1
    DenyAll = &HFFF00
    DenyPolicyRedirected = &H100
    DenyPolicy = &H200
    DenyPermissions = &H400
End Enum

''' <summary>
''' Passed to GetShellItem, GetPath, SetPath and GetIDList. Values combine with Or, and None (0)
''' requests default behaviour.
''' </summary>
Public Enum KnownFolderRetrievalOptions
    None = 0
    Create = &H8000
    DontVerify = &H4000
    DontUnexpand = &H2000
    NoAlias = &H1000
    Init = &H800
    DefaultPath = &H400
    NotParentRelative = &H200
End Enum

#End Region

#Region "Managed structure for returning Known Folders"

''' <summary>
''' FriendlyLocalizedName has no pointer counterpart in the native structure. Attributes is typed as
''' IO.FileAttributes where the native field is a UInteger.
''' </summary>
Public Structure KnownFolderDefinition
    Public Category As KnownFolderCategory
    Public Name As String
    Public Description As String
    Public ParentID As Guid
    Public RelativePath As String
    Public ParsingName As String
    Public Tooltip As String
    Public LocalizedNameResource As String
    Public FriendlyLocalizedName As String
    Public IconResource As String
    Public Security As String
    Public Attributes As IO.FileAttributes
    Public DefinitionFlags As KnownFolderDefinitionFlags
    Public FolderTypeID As Guid
End Structure

#End Region

''' <summary>
''' Field order must match the layout GetFolderDefinition writes. The text fields are raw IntPtr
''' pointers to native wide strings, which the marshaler leaves unconverted.
''' </summary>
Friend Structure NativeKnownFolderDefinition
    Friend Category As KnownFolderCategory
    Friend pszName As IntPtr
    Friend pszDescription As IntPtr
    Friend ParentID As Guid
    Friend pszRelativePath As IntPtr
    Friend pszParsingName As IntPtr
    Friend pszTooltip As IntPtr
    Friend pszLocalizedName As IntPtr
    Friend pszIcon As IntPtr
    Friend pszSecurity As IntPtr
    Friend dwAttributes As UInteger
    Friend DefinitionFlags As KnownFolderDefinitionFlags
    Friend FolderTypeID As Guid
End Structure

#End Region

#Region "Retrieving KnownFolder Interfaces"
''' <summary>
''' The interface derives only from IUnknown, so member order here defines the vtable slots;
''' inserting or moving a member makes calls land on the wrong native method.
''' </summary>
<Runtime.InteropServices.ComImportAttribute()> _
<Runtime.InteropServices.GuidAttribute("3AA7AF7E-9B36-420c-A8E3-F77D4674A488")> _
<Runtime.InteropServices.InterfaceTypeAttribute(Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)> _
Friend Interface IKnownFolder
    Function GetId() As Guid
    Function GetCategory() As KnownFolderCategory

    ''' <summary>
    ''' LPStruct passes the Guid by pointer. The shell item comes back as a raw IUnknown object, to
    ''' be cast to the interface that interfaceGuid names.
    ''' </summary>
    Sub GetShellItem(ByVal retrievalOptions As KnownFolderRetrievalOptions, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStruct)> ByVal interfaceGuid As Guid, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.IUnknown)> ByRef shellItem As Object)

    ''' <summary>
    ''' The returned wide string is marshaled into a .NET String.
    ''' </summary>
    Function GetPath(ByVal retrievalOptions As KnownFolderRetrievalOptions) As <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> String
    Sub SetPath(ByVal retrievalOptions As KnownFolderRetrievalOptions, ByVal path As String)
    ''' <summary>
    ''' The identifier list comes back as an unmanaged pointer with no conversion.
    ''' </summary>
    Sub GetIDList(ByVal retrievalOptions As KnownFolderRetrievalOptions, ByRef itemIdentifierListPointer As IntPtr)
    Function GetFolderType() As Guid

    Function GetRedirectionCapabilities() As KnownFolderRedirectionCapabilities
    ''' <summary>
    ''' Fills the structure's IntPtr fields with pointers that must be read as wide strings to build
    ''' a KnownFolderDefinition.
    ''' </summary>
    Sub GetFolderDefinition(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Struct)> ByRef definition As NativeKnownFolderDefinition)

End Interface

''' <summary>
''' The shell's known-folder manager, slot for slot as Windows declares it.
''' </summary>
<Runtime.InteropServices.ComImportAttribute()> _
<Runtime.InteropServices.GuidAttribute("8BE2D872-86AA-4d47-B776-32CCA40C7018")> _
<Runtime.InteropServices.InterfaceTypeAttribute(Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)> _
Friend Interface IKnownFolderManager
    Sub FolderIdFromCsidl(ByVal csidl As Integer, ByRef knownFolderID As Guid)
    Sub FolderIdToCsidl(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStruct)> ByVal knownFolderID As Guid, ByRef csidl As Integer)
    ''' <summary>
    ''' Returns a pointer to count GUIDs stored back to back; read them at 16-byte steps, the size
    ''' of a Guid.
    ''' </summary>
    Sub GetFolderIds(ByRef knownFolderIdentifiers As IntPtr, ByRef count As UInteger)
    Sub GetFolder(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStruct)> ByVal knownFolderID As Guid, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Interface)> ByRef knownFolder As IKnownFolder)
    Sub GetFolderByName(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal canonicalName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Interface)> ByRef knownFolder As IKnownFolder)
    Sub RegisterFolder(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStruct)> ByVal knownFolderID As Guid, ByRef definition As NativeKnownFolderDefinition)
    Sub UnregisterFolder(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStruct)> ByVal knownFolderID As Guid)
    ''' <summary>
    ''' The mode chooses between an exact path match and the nearest known-folder parent of the
    ''' path.
    ''' </summary>
    Sub FindFolderFromPath(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal path As String, ByVal mode As KnownFolderFindMode, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Interface)> ByRef knownFolder As IKnownFolder)
    Sub FindFolderFromIDList(ByVal itemIdentifierList As IntPtr, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.Interface)> ByRef knownFolder As IKnownFolder)
    ''' <summary>
    ''' LPArray passes only the array pointer, so folderCount must give how many GUIDs exclusion
    ''' holds.
    ''' </summary>
    Sub Redirect(<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStruct)> ByVal knownFolderID As Guid, ByVal hwnd As IntPtr, ByVal flags As UInteger, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal targetPath As String, ByVal folderCount As UInteger, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPArray)> ByVal exclusion As Guid(), <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByRef errorText As String)
End Interface

''' <summary>
''' The shell's KnownFolderManager coclass; creating it gives the native IKnownFolderManager.
''' </summary>
<Runtime.InteropServices.ComImportAttribute()> _
<Runtime.InteropServices.GuidAttribute("4df0c730-df9d-4ae3-9153-aa6b82e9795a")> _
Friend Class NativeKnownFolderManager
End Class

#End Region

''' <summary>
''' PreserveSig on the first three members returns the HRESULT as an Integer instead of throwing, so
''' callers must check it. GetFlags and SetFlags instead turn a failing HRESULT into an exception.
''' </summary>
<Runtime.InteropServices.ComImportAttribute(), Runtime.InteropServices.GuidAttribute("45e2b4ae-b1c3-11d0-b92f-00a0c90312e1"), Runtime.InteropServices.InterfaceTypeAttribute(Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)> _
Friend Interface IShellLinkDataList
    <Runtime.InteropServices.PreserveSig()> Function AddDataBlock(ByVal pDataBlock As IntPtr) As Integer
    ''' <summary>
    ''' On success, ppDataBlock points to an unmanaged copy of the data block whose signature is
    ''' dwSig.
    ''' </summary>
    <Runtime.InteropServices.PreserveSig()> Function CopyDataBlock(ByVal dwSig As UInteger, ByRef ppDataBlock As IntPtr) As Integer
    <Runtime.InteropServices.PreserveSig()> Function RemoveDataBlock(ByVal dwSig As UInteger) As Integer
    Sub GetFlags(ByRef pdwFlags As UInteger)
    Sub SetFlags(ByVal dwFlags As UInteger)
End Interface

''' <summary>
''' Bit values for a shell link path request; they combine with Or.
''' </summary>
<Flags()> Friend Enum SLGP_FLAGS
    SLGP_SHORTPATH = 1
    SLGP_UNCPRIORITY = 2
    SLGP_RAWPATH = 4
End Enum
