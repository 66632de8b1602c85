Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports W7MPCL

''' <summary>
''' Jobs 7 to 9: byte sizes, the running-copy check and the taskbar pin checks.
''' </summary>
Public Class HelperTests

    <Fact>
    Public Sub ByteSizesMoveUpAUnitAbove768()
        ' Invariant culture fixes the decimal separator to a dot, so the expected strings hold on
        ' any machine.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Assert.Equal({"500", " Bytes"}, FormatUnit.FormatBytes(500))
        ' 800 is above 768, so it moves up to KB: 800 / 1024 = 0.78, shown as "0.8".
        Assert.Equal({"0.8", " KB"}, FormatUnit.FormatBytes(800))
        ' 1649267441664 is 1.5 × 1024^4, so four steps up give "1.5 TB".
        Assert.Equal({"1.5", " TB"}, FormatUnit.FormatBytes(1649267441664))
        ' Past the last unit the size is given in bytes.
        Assert.Equal({Long.MaxValue.ToString(), " Bytes"}, FormatUnit.FormatBytes(Long.MaxValue))
        ' 1572864 bytes is 1.5 × 1048576, that is 1.5 MB.
        Assert.Equal("1.5", FormatUnit.GetFormatedMB(1572864))
    End Sub

    <Fact>
    Public Sub RunningCopyIsFoundByProcessName()
        ' Before the copy starts, no other process has this process's name.
        Assert.False(InstanceRunning.LoadPreviousInstance())
        ' Another process under this process's name: a copy of sleep, whose file, like this
        ' runtime's, names no company.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ' The copy takes this process's name, so a lookup by process name finds it.
        Dim copy As String = Path.Combine(folder, Process.GetCurrentProcess().ProcessName)
        File.Copy("/bin/sleep", copy)
        Using other As Process = Process.Start(copy, "30")
            Try
                ' Gives the copy time to start before the check runs.
                Thread.Sleep(300)
                Assert.True(InstanceRunning.LoadPreviousInstance())
            Finally
                ' Kill sits in Finally so the 30-second copy does not outlive a failed assert.
                other.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Writes a shell link with a local target path and Unicode arguments.
    ''' </summary>
    Private Shared Sub WriteLnk(ByVal lnkFile As String, ByVal target As String, ByVal arguments As String)
        Dim volumeId As Byte() = {&H11, 0, 0, 0, 3, 0, 0, 0, 0, 0, 0, 0, &H10, 0, 0, 0, 0}
        ' Two trailing NULs end the base path, and the last offset below points at the second one.
        Dim basePath As Byte() = Text.Encoding.Default.GetBytes(target & ChrW(0) & ChrW(0))
        Const InfoHeaderSize As Integer = &H1C
        Using writer As New BinaryWriter(File.Create(lnkFile))
            writer.Write(&H4C)
            writer.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
            writer.Write(&H2 Or &H20 Or &H80)
            writer.Write(New Byte(51) {})
            ' Offsets are counted from the info block's start: the 30-character target gives a
            ' 32-byte basePath, so the total is 28 + 17 + 32 = 77 and the last field, 76, points
            ' at the final NUL.
            For Each field As Integer In {InfoHeaderSize + volumeId.Length + basePath.Length, InfoHeaderSize, 1, InfoHeaderSize, _
                                          InfoHeaderSize + volumeId.Length, 0, InfoHeaderSize + volumeId.Length + basePath.Length - 1}
                writer.Write(field)
            Next
            writer.Write(volumeId)
            writer.Write(basePath)
            ' The count is in characters; the UTF-16 bytes that follow are twice as many.
            writer.Write(CShort(arguments.Length))
            writer.Write(Text.Encoding.Unicode.GetBytes(arguments))
            ' A four-byte zero ends the file after the arguments.
            writer.Write(0)
        End Using
    End Sub

    <Fact>
    Public Sub PinnedMeansAPinnedShortcutHasTheSameTargetAndArguments()
        Dim appData As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim saved As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        ' The variable is pointed at a fresh temp folder, under which the pinned-shortcut folder
        ' is built; Finally restores the saved value.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", appData)
        Try
            Const Target As String = "C:\Program Files\Tool\tool.exe"
            ' No shortcut exists yet, so nothing is pinned.
            Assert.False(PinToTask.PinnedToTaskbarByPathArg(Target, "/run"))
            Dim pinned As String = Directory.CreateDirectory(Path.Combine(appData, "Microsoft/Internet Explorer/Quick Launch/User Pinned/TaskBar")).FullName
            WriteLnk(Path.Combine(pinned, "Tool.lnk"), Target, "/run")
            ' Upper-cased target and arguments still match, so the comparison ignores case.
            Assert.True(PinToTask.PinnedToTaskbarByPathArg(Target.ToUpper(), "/RUN"))
            ' The same target with other arguments is not pinned.
            Assert.False(PinToTask.PinnedToTaskbarByPathArg(Target, "/stop"))

            Dim elsewhere As String = Path.Combine(appData, "Other.lnk")
            WriteLnk(elsewhere, Target, "/run")
            ' A shortcut outside the pinned folder counts as pinned when a pinned one has its
            ' target and arguments.
            Assert.True(PinToTask.PinnedToTaskbarByLNK(elsewhere))
            WriteLnk(elsewhere, Target, "")
            ' Rewritten with empty arguments, the same file no longer matches.
            Assert.False(PinToTask.PinnedToTaskbarByLNK(elsewhere))
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", saved)
        End Try
    End Sub
End Class
