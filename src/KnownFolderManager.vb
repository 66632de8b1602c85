' Wraps a single shared native known-folder manager. It resolves Windows known folders by CSIDL,
' GUID, canonical name or path, and returns each as a KnownFolder around the native interface.
' RegisterFolder copies a managed definition into a native one whose strings live in COM task
' memory, and frees them once the native call returns. CreateCustomClassFolder works separately,
' writing shell-folder registry entries under HKEY_CLASSES_ROOT\CLSID instead of calling the
' manager.
Imports System
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports Microsoft.Win32

Public Class KnownFolderManager
    ''' <summary>
    ''' One manager instance is created when the type initializes, and every method goes through it.
    ''' </summary>
    Shared _knownFolderManager As IKnownFolderManager = New NativeKnownFolderManager()

    Public Shared Function GetKnownFolder(ByVal csidl As Integer) As KnownFolder
        Dim knownFolderID As Guid
        ' A CSIDL is first mapped to its known-folder GUID, and the folder is then fetched by that
        ' GUID.
        _knownFolderManager.FolderIdFromCsidl(csidl, knownFolderID)

        Dim knownFolderNative As IKnownFolder = Nothing
        _knownFolderManager.GetFolder(knownFolderID, knownFolderNative)

        ' The native interface is handed to KnownFolder as is; this method does no further lookup.
        Return New KnownFolder(knownFolderNative)
    End Function

    Public Shared Function GetKnownFolder(ByVal knownFolderID As Guid) As KnownFolder
        Dim knownFolderNative As IKnownFolder = Nothing
        _knownFolderManager.GetFolder(knownFolderID, knownFolderNative)

        Return New KnownFolder(knownFolderNative)
    End Function

    Public Shared Function GetKnownFolder(ByVal canonicalName As String) As KnownFolder
        Dim knownFolderNative As IKnownFolder = Nothing
        _knownFolderManager.GetFolderByName(canonicalName, knownFolderNative)

        Return New KnownFolder(knownFolderNative)
    End Function

    ''' <summary>
    ''' mode selects how the manager matches the path against registered known folders.
    ''' </summary>
    Public Shared Function FindFolderFromPath(ByVal path As String, ByVal mode As KnownFolderFindMode) As KnownFolder
        Dim knownFolderNative As IKnownFolder = Nothing
        _knownFolderManager.FindFolderFromPath(path, mode, knownFolderNative)

        Return New KnownFolder(knownFolderNative)
    End Function

    Public Shared Function GetCsidl(ByVal knownFolderID As Guid) As Integer
        Dim csidl As Integer
        _knownFolderManager.FolderIdToCsidl(knownFolderID, csidl)

        Return csidl
    End Function
    ''' <summary>
    ''' Returns the path through the native GetPath with flags 0; this helper is used only inside
    ''' the class.
    ''' </summary>
    Private Shared Function GetPath(ByVal knownFolderID As Guid) As String
        Dim knownFolderNative As IKnownFolder = Nothing
        _knownFolderManager.GetFolder(knownFolderID, knownFolderNative)

        Return knownFolderNative.GetPath(0)
    End Function

    Public Shared Function GetKnownFolderIdentifiers() As Guid()
        Dim knownFolderIdentifiers As IntPtr
        Dim folderIdCount As UInteger = 0
        ' The native call allocates the GUID array in COM task memory and reports its length in
        ' folderIdCount. The array is copied out element by element, and the Finally block frees
        ' the native memory even if copying throws.
        _knownFolderManager.GetFolderIds(knownFolderIdentifiers, folderIdCount)

        Try
            Dim folderIds(CInt(folderIdCount - 1)) As Guid
            Dim ptr As IntPtr = knownFolderIdentifiers
            For i As Integer = 0 To CInt(folderIdCount - 1)
                folderIds(i) = DirectCast(Marshal.PtrToStructure(ptr, GetType(Guid)), Guid)
                ' The pointer advances by the marshaled size of a Guid, which is 16 bytes. With a
                ' count of 3, reads happen at offsets 0, 16 and 32.
                ptr = IntPtr.Add(ptr, Marshal.SizeOf(GetType(Guid)))
            Next
            Return folderIds
        Finally
            Marshal.FreeCoTaskMem(knownFolderIdentifiers)
        End Try
    End Function

    ''' <summary>
    ''' Only aplicable to IKnownFolderManager
    ''' </summary>
    Public Shared Sub RegisterFolder(ByVal knownFolderGuid As Guid, ByVal knownFolderDefinition As KnownFolderDefinition)
        ' All string pointers start at IntPtr.Zero so the Finally block can free all eight even
        ' when a later allocation throws; FreeCoTaskMem does nothing for IntPtr.Zero.
        Dim nativeDefinition As NativeKnownFolderDefinition = New NativeKnownFolderDefinition()
        nativeDefinition.pszName = IntPtr.Zero
        nativeDefinition.pszDescription = IntPtr.Zero
        nativeDefinition.pszRelativePath = IntPtr.Zero
        nativeDefinition.pszParsingName = IntPtr.Zero
        nativeDefinition.pszTooltip = IntPtr.Zero
        nativeDefinition.pszLocalizedName = IntPtr.Zero
        nativeDefinition.pszIcon = IntPtr.Zero
        nativeDefinition.pszSecurity = IntPtr.Zero

        Try
            ' The native structure holds string pointers rather than managed strings, so each
            ' string is copied into COM task memory.
            nativeDefinition.Category = knownFolderDefinition.Category
            nativeDefinition.pszName = Marshal.StringToCoTaskMemAuto(knownFolderDefinition.Name)
            nativeDefinition.pszDescription = Marshal.StringToCoTaskMemAuto(knownFolderDefinition.Description)
            nativeDefinition.ParentID = knownFolderDefinition.ParentID
            nativeDefinition.pszRelativePath = Marshal.StringToCoTaskMemAuto(knownFolderDefinition.RelativePath)
            nativeDefinition.pszParsingName = Marshal.StringToCoTaskMemAuto(knownFolderDefinition.ParsingName)
            nativeDefinition.pszTooltip = Marshal.StringToCoTaskMemAuto(knownFolderDefinition.Tooltip)
            nativeDefinition.pszLocalizedName = Marshal.StringToCoTaskMemAuto(knownFolderDefinition.LocalizedNameResource)
            nativeDefinition.pszIcon = Marshal.StringToCoTaskMemAuto(knownFolderDefinition.IconResource)
            nativeDefinition.pszSecurity = Marshal.StringToCoTaskMemAuto(knownFolderDefinition.Security)
            nativeDefinition.dwAttributes = CUInt(knownFolderDefinition.Attributes)
            nativeDefinition.DefinitionFlags = knownFolderDefinition.DefinitionFlags
            nativeDefinition.FolderTypeID = knownFolderDefinition.FolderTypeID

            ' The strings must stay allocated until this call returns, which is why they are freed
            ' only in the Finally block.
            _knownFolderManager.RegisterFolder(knownFolderGuid, nativeDefinition)
        Finally
            Marshal.FreeCoTaskMem(nativeDefinition.pszName)
            Marshal.FreeCoTaskMem(nativeDefinition.pszDescription)
            Marshal.FreeCoTaskMem(nativeDefinition.pszRelativePath)
            Marshal.FreeCoTaskMem(nativeDefinition.pszParsingName)
            Marshal.FreeCoTaskMem(nativeDefinition.pszTooltip)
            Marshal.FreeCoTaskMem(nativeDefinition.pszLocalizedName)
            Marshal.FreeCoTaskMem(nativeDefinition.pszIcon)
            Marshal.FreeCoTaskMem(nativeDefinition.pszSecurity)
        End Try
    End Sub

    ''' <summary>
    ''' Removes a registration by its GUID alone; no definition is needed.
    ''' </summary>
    Public Shared Sub UnregisterFolder(ByVal knownFolderGuid As Guid)
        _knownFolderManager.UnregisterFolder(knownFolderGuid)
    End Sub
    ''' <summary>
    ''' Writes the registry entries for a shell folder whose CLSID key is ClassID. It returns True
    ''' after every write succeeds. It returns False if any write throws, for example when there is
    ''' no permission to write under HKEY_CLASSES_ROOT, and any keys already written are left in
    ''' place.
    ''' </summary>
    Public Shared Function CreateCustomClassFolder(ByVal ClassID As String, _
                                                   ByVal FolderTitle As String, _
                                                   ByVal FolderPath As String, _
                                                   Optional ByVal IconPath As String = "", Optional ByVal IconIndex As Integer = 0) As Boolean
        'Note  : This Code is for Windows Vista and above
        'Other : Only DefaultIcon and localizedString will Work on Windows XP and below
        Try
            ' CreateSubKey opens the key if it already exists, so running this again overwrites
            ' the values rather than failing.
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID).SetValue("", FolderTitle) 'Any Name will do Folder Tittle
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID).SetValue("LocalizedString", FolderPath) 'Target Location

            ' With no IconPath, a fixed shell32 icon is used. Otherwise the value is "path,index":
            ' for example, IconPath "C:\icons\a.dll" with IconIndex 2 gives "C:\icons\a.dll,2".
            If IconPath = "" Then
                Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\DefaultIcon").SetValue("", "shell32.dll,3") 'You can change this to Drive Type Icon
            Else
                Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\DefaultIcon").SetValue("", IconPath & "," & CStr(IconIndex)) 'You can change this to Drive Type Icon
            End If

            ' The Instance\InitPropertyBag keys hold fixed strings that do not depend on any
            ' parameter.
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\Instance\InitPropertyBag").SetValue("", "Windows.StorageHandler")
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\Instance\InitPropertyBag").SetValue("queryplugin.progid", "Filesystem")
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\Instance\InitPropertyBag\property").SetValue("name", "TargetFolderPath")
            ' The Integer 21 is stored as a DWord. InfoTip is written as ExpandString, so
            ' environment variables in FolderPath such as %USERPROFILE% expand when the value is
            ' read.
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\ShellFolder").SetValue("Attributes", 21)
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\ShellFolder").SetValue("InfoTip", _
                                              FolderPath, Microsoft.Win32.RegistryValueKind.ExpandString)

            ' Each verb's display text marks its access-key letter with "&".
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\shell\manage").SetValue("", "&Manage")
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\shell\explore").SetValue("", "&Browse")
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\shell\open").SetValue("", "&Open")
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\shell\properties").SetValue("", "P&roperties")

            'Note. This shortcut is not needed but it is good to have
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\Shortcut").SetValue("Attributes", _
                                    CLng("&H10000000") - CLng("&H3FCB650") - 1, Microsoft.Win32.RegistryValueKind.DWord)

            'These Bottom 2 lines are important to make it visible in Computer
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\Shortcut").SetValue( _
                "FolderValueFlags", "")
            ' FolderValueFlags and Security are written as empty strings under the same Shortcut
            ' key as Attributes above.
            Registry.ClassesRoot.CreateSubKey("CLSID\" & ClassID & "\Shortcut").SetValue( _
                "Security", "")
            ' This line is reached only if every registry write above succeeded.
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function



End Class
