''' <summary>
''' Pin To Taskbar是Windows 7引入的新功能，可将一个程序快捷方式图标钉到任务栏里。不过，“钉”在任务栏里的程序一定要从图标进入才会主动注册JumpList，
''' 以至于许多用户抱怨开始菜单可以右击一个程序快捷方式将其固定到开始菜单；但任务栏钉住的程序独此一份，即使从“开始->所有程序”里运行它，它亦不会主动注册JumpList。
''' 本人手算发现Windows XP/Vista/7下一个程序JumpList的注册途径为：
''' 
'''--- 任务栏：
'''XI、XII步里的LNK
'''--- 开始菜单：
'''XIX步里的LNK
''' </summary>
Public Class PinToTask
    ''' <summary>
    ''' Win32 imports for GetVerbFromShell32. Ansi marshalling calls the A variants, so strings pass
    ''' as ANSI text.
    ''' </summary>
    Private Declare Ansi Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As IntPtr
    Private Declare Ansi Function LoadString Lib "user32" Alias "LoadStringA" (ByVal hInstance As IntPtr, ByVal uID As UInt32, ByVal lpBuffer As System.Text.StringBuilder, ByVal nBufferMax As Integer) As Integer
    Private Declare Ansi Function FreeLibrary Lib "kernel32" Alias "FreeLibrary" (ByVal hLibModule As IntPtr) As Boolean

    ''' <summary>
    ''' Pin/unpin items to/from the taskbar.
    ''' </summary>
    Private Enum Shell32VerbID
        ''' <summary>
        ''' These values are string resource IDs inside shell32.dll. They are handed to LoadString
        ''' so that the verb caption is read from the system rather than written into the code.
        ''' </summary>
        PinToTaskbar = 5386
        UnpinFromTaskbar = 5387

        'http://msdn.microsoft.com/en-us/library/windows/desktop/bb774705(v=vs.85).aspx
        PinToStartScreen = 51201
    End Enum

    ''' <summary>
    ''' Loads shell32.dll, reads the string resource VerbID into Result and frees the module.
    ''' Returns False if LoadString copies nothing or an exception occurs, and Result is then left
    ''' untouched.
    ''' </summary>
    Private Shared Function GetVerbFromShell32(VerbID As Shell32VerbID, ByRef Result As String) As Boolean
        Try
            Dim sbVerb As New System.Text.StringBuilder(255)
            Dim hShell32 As IntPtr = LoadLibrary("shell32.dll")
            ' LoadString returns the count of characters copied. Zero means this shell32 has no
            ' such ID, so the module is released before the early return.
            If LoadString(hShell32, CUInt(VerbID), sbVerb, sbVerb.Capacity + 1) = 0 Then FreeLibrary(hShell32) : Return False
            FreeLibrary(hShell32)
            Result = sbVerb.ToString
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Loads the verb caption in the current UI language, then walks the file's shell verbs and
    ''' invokes the one whose Name equals it. Matching on the loaded caption is what lets this work
    ''' on any language. Returns True once a verb is run, and False when the caption is unavailable,
    ''' no verb matches, or a shell call throws.
    ''' </summary>
    Public Shared Function PinEXEOrEXELNKToTaskbar(EXEOrEXELNKFileName As String) As Boolean
        Dim strVerb As String = ""
        If Not GetVerbFromShell32(Shell32VerbID.PinToTaskbar, strVerb) Then Return False

        Try
            ' Late-bound COM through Shell.Application. These member calls only compile with
            ' Option Strict off.
            Dim objShell = CreateObject("Shell.Application")
            Dim folder = objShell.NameSpace("")
            ' If ParseName yields Nothing, reading Verbs below throws, and the Catch turns that
            ' into False.
            Dim fi = folder.ParseName(EXEOrEXELNKFileName)

            For Each itm In fi.Verbs
                ' The comparison is exact and case-sensitive, and the first matching verb wins.
                If itm.Name = strVerb Then
                    itm.DoIt()
                    Return True
                End If
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same flow as PinEXEOrEXELNKToTaskbar, but it looks for the unpin caption.
    ''' </summary>
    Public Shared Function UnPinEXEOrEXELNKFromTaskbar(EXEOrEXELNKFileName As String) As Boolean
        Dim strVerb As String = ""
        If Not GetVerbFromShell32(Shell32VerbID.UnpinFromTaskbar, strVerb) Then Return False

        Try
            Dim objShell = CreateObject("Shell.Application")
            Dim folder = objShell.NameSpace("")
            Dim fi = folder.ParseName(EXEOrEXELNKFileName)

            For Each itm In fi.Verbs
                If itm.Name = strVerb Then
                    itm.DoIt()
                    Return True
                End If
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same flow using the start screen caption. It returns False at once when shell32 has no
    ''' string for that ID.
    ''' </summary>
    Public Shared Function PinEXEOrEXELNKToStartScreen(EXEOrEXELNKFileName As String) As Boolean
        Dim strVerb As String = ""
        If Not GetVerbFromShell32(Shell32VerbID.PinToStartScreen, strVerb) Then Return False

        Try
            Dim objShell = CreateObject("Shell.Application")
            Dim folder = objShell.NameSpace("")
            Dim fi = folder.ParseName(EXEOrEXELNKFileName)

            For Each itm In fi.Verbs
                If itm.Name = strVerb Then
                    itm.DoIt()
                    Return True
                End If
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' 检查做为锁定项的程序是否设定了参数；XI、XII步里的LNK里的参数字符串
    ''' </summary>
    ''' <param name="FullPath">EXE/LNK全路径</param>
    ''' <param name="Arguments">参数字符串</param>
    ''' <returns></returns>
    Public Shared Function PinnedToTaskbarByPathArg(FullPath As String, Optional Arguments As String = "") As Boolean
        ' Scans every .lnk in the per-user pinned taskbar folder. Returns True when a shortcut's
        ' target equals the expanded FullPath and its argument string equals Arguments, both
        ' compared case-insensitively. With the default Arguments of "", only shortcuts without
        ' arguments match. If the folder does not exist, GetFiles throws and the result is False.
        Try
            Dim dir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\Microsoft\Internet Explorer\Quick Launch\User Pinned\TaskBar"

            Dim Lnks = System.IO.Directory.GetFiles(dir, "*.lnk")
            Dim strLnkName, strLnkTarget, strLnkArguments As String
            Dim lnkinfo As Shortcut.ShortcutArguments

            For Each strLnkName In Lnks
                ' Any exception while reading one shortcut ends the whole scan through the Catch,
                ' so later shortcuts are never checked and the result is False.
                lnkinfo = Shortcut.GetShortcutArgs(strLnkName)
                strLnkTarget = lnkinfo.Path
                strLnkArguments = lnkinfo.Argument

                ' Only FullPath has its environment variables expanded. For instance, a path
                ' beginning with %SystemRoot% becomes the real Windows directory, while the stored
                ' target is compared as read.
                If strLnkTarget.ToLower = Environment.ExpandEnvironmentVariables(FullPath).ToLower AndAlso strLnkArguments.ToLower = Arguments.ToLower Then
                    Return True
                End If
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' 检查做为锁定项的程序是否设定了参数；XI、XII步里的LNK里的参数字符串
    ''' </summary>
    ''' <param name="LNKFileFullPath">LNK全路径</param>
    ''' <returns></returns>
    Public Shared Function PinnedToTaskbarByLNK(LNKFileFullPath As String) As Boolean
        ' Reads the target and arguments of the given shortcut, then looks for any pinned shortcut
        ' carrying the same pair. The given .lnk therefore need not sit in the pinned folder
        ' itself; an equivalent shortcut there is enough.
        Try
            Dim lnkinfo = Shortcut.GetShortcutArgs(LNKFileFullPath)
            Dim strLnkTarget = lnkinfo.Path
            Dim strLnkArguments = lnkinfo.Argument


            Dim dir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\Microsoft\Internet Explorer\Quick Launch\User Pinned\TaskBar"

            Dim Lnks = System.IO.Directory.GetFiles(dir, "*.lnk")
            Dim strLnkName As String
            Dim lnkinfo2 As Shortcut.ShortcutArguments

            For Each strLnkName In Lnks
                lnkinfo2 = Shortcut.GetShortcutArgs(strLnkName)
                Dim strLnkTarget2 = lnkinfo2.Path
                Dim strLnkArguments2 = lnkinfo2.Argument

                ' Both sides are lowercased, so differences in case alone never prevent a match.
                If strLnkTarget2.ToLower = strLnkTarget.ToLower AndAlso strLnkArguments2.ToLower = strLnkArguments.ToLower Then
                    Return True
                End If
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function
End Class

''' <summary>
''' Helpers that fetch localized text from a module's string table, from "@"-prefixed indirect
''' resource strings, or from a folder's Desktop.ini.
''' </summary>
Public Class GetResourceStringFromFile
    ''' <summary>
    ''' 通过sring资源文件字符串ID获得相应字符
    ''' </summary>
    ''' <param name="ResourceFile">资源文件路径</param>
    ''' <param name="ID">资源文件字符串ID</param>
    Public Shared Function GetResourceFromStringID(ResourceFile As String, ID As Integer) As String
        ' Declared outside the Try so that the FreeLibrary after the Catch can reach it.
        Dim Library As IntPtr
        Dim lpBuffer As New System.Text.StringBuilder(300)

        Try
            Library = LoadLibrary(ResourceFile)
            If Library <> IntPtr.Zero Then
                ' A positive count means the string was found. A zero count falls through to the
                ' final return of "".
                Dim i As Integer = LoadString(Library, CUInt(ID), lpBuffer, lpBuffer.Capacity + 1)
                If i > 0 Then
                    FreeLibrary(Library)
                    Return lpBuffer.ToString
                End If
            End If
        Catch ex As Exception

        End Try
        FreeLibrary(Library)
        Return ""
    End Function

    Private Declare Auto Function SHLoadIndirectString Lib "shlwapi.dll" Alias "SHLoadIndirectString" (ByVal pszSource As String, ByVal pszOutBuf As System.Text.StringBuilder, ByVal cchOutBuf As Integer, ByVal ppvReserved As IntPtr) As Integer

    Public Shared Function GetResourceFromIndirectString(IndirectString As String) As String
        Try
            ' Only text beginning with "@", in the "@module,-id" form, is resolved; anything else,
            ' including "", returns "". Environment variables are expanded first so the module
            ' path can be located.
            If IndirectString <> "" AndAlso IndirectString.StartsWith("@") Then
                IndirectString = Environment.ExpandEnvironmentVariables(IndirectString)

                Dim SB As New System.Text.StringBuilder(1024)
                ' SHLoadIndirectString returns an HRESULT, and 0 (S_OK) is the only value accepted
                ' as success.
                Dim i As Integer = SHLoadIndirectString(IndirectString, SB, SB.Capacity, IntPtr.Zero)
                If i = 0 Then
                    Return SB.ToString
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' 获取指定路径的文件夹的本地化名称
    ''' </summary>
    ''' <param name="ShellFolderPath">指定路径的文件夹</param>
    ''' <returns>如果文件夹没有本地化资源则返回空</returns>
    Public Shared Function GetShellFolderLocalizedResourceName(ShellFolderPath As String) As String
        Try
            ' Reads LocalizedResourceName from the [.ShellClassInfo] section of the folder's
            ' Desktop.ini. Only "@" values are resolved, so a plain name or a missing key yields
            ' "".
            Dim strLocalizedResourceName As String = MyClsAccessINI.INIRead(ShellFolderPath + "\Desktop.ini", ".ShellClassInfo", "LocalizedResourceName")
            If strLocalizedResourceName <> "" AndAlso strLocalizedResourceName.StartsWith("@") Then
                Return GetResourceFromIndirectString(strLocalizedResourceName)
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

#Region "API函数及常量声明"
    ''' <summary>
    ''' The same ANSI imports are declared again here, because the declarations in PinToTask are
    ''' private to that class.
    ''' </summary>
    Private Declare Ansi Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As IntPtr

    Private Declare Ansi Function LoadString Lib "user32" Alias "LoadStringA" (ByVal hInstance As IntPtr, ByVal uID As UInt32, ByVal lpBuffer As System.Text.StringBuilder, ByVal nBufferMax As Integer) As Integer

    Private Declare Ansi Function FreeLibrary Lib "kernel32" Alias "FreeLibrary" (ByVal hLibModule As IntPtr) As Boolean
#End Region

End Class
