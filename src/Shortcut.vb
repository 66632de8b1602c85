''' <summary>
''' Reads a shell link (.lnk) file as the Shell Link Binary File Format lays it out, without the
''' shell, so that it works wherever the file can be read.
''' </summary>
Public Class Shortcut
    Public Structure ShortcutArguments
        ''' <summary>
        ''' The target: LinkInfo's local base path followed by its common path suffix.
        ''' </summary>
        Public Path As String
        Public Argument As String
    End Structure

    Private Const HasLinkTargetIDList As Integer = &H1
    Private Const HasLinkInfo As Integer = &H2
    Private Const IsUnicode As Integer = &H80
    Private Const HasArguments As Integer = &H20
    Private Const VolumeIDAndLocalBasePath As Integer = &H1

    ''' <summary>
    ''' The string data fields in file order; each is there only when its link flag is set.
    ''' </summary>
    Private Shared ReadOnly StringDataFlags As Integer() = {&H4, &H8, &H10, &H20, &H40}

    ''' <summary>
    ''' Walks the file section by section, with position at the start of the next section each time:
    ''' the header, then the optional ID list and LinkInfo, then the string data. A section that is
    ''' absent leaves Path or Argument as the empty strings set below.
    ''' </summary>
    Public Shared Function GetShortcutArgs(ByVal LnkFile As String) As ShortcutArguments
        Dim data As Byte() = IO.File.ReadAllBytes(LnkFile)
        Dim result As New ShortcutArguments With {.Path = "", .Argument = ""}
        ' LinkFlags sit at offset 0x14 of the header, and the presence of every later section
        ' depends on them.
        Dim linkFlags As Integer = BitConverter.ToInt32(data, &H14)
        ' The header's first field is its own size (0x4C), so position starts just past the
        ' header.
        Dim position As Integer = BitConverter.ToInt32(data, 0)

        If (linkFlags And HasLinkTargetIDList) <> 0 Then
            ' The ID list's two-byte size does not count itself, hence the extra 2: a size of 0x14
            ' moves position on by 0x16.
            position += 2 + BitConverter.ToUInt16(data, position)
        End If

        If (linkFlags And HasLinkInfo) <> 0 Then
            ' The offsets read from here on are relative to the start of LinkInfo, which is why
            ' position is added to each one.
            Dim headerSize As Integer = BitConverter.ToInt32(data, position + 4)
            Dim infoFlags As Integer = BitConverter.ToInt32(data, position + 8)
            If (infoFlags And VolumeIDAndLocalBasePath) <> 0 Then
                ' A LinkInfo header of 0x24 bytes or more carries the Unicode path offsets at 0x1C
                ' and 0x20. Otherwise only the ANSI ones, at 0x10 and 0x18, are there.
                If headerSize >= &H24 Then
                    result.Path = ReadUnicodeZ(data, position + BitConverter.ToInt32(data, position + &H1C)) & _
                                  ReadUnicodeZ(data, position + BitConverter.ToInt32(data, position + &H20))
                Else
                    result.Path = ReadAnsiZ(data, position + BitConverter.ToInt32(data, position + &H10)) & _
                                  ReadAnsiZ(data, position + BitConverter.ToInt32(data, position + &H18))
                End If
            End If
            ' LinkInfo's first field is its total size, so this skips the whole structure whatever
            ' part of it was read.
            position += BitConverter.ToInt32(data, position)
        End If

        Dim unicode As Boolean = (linkFlags And IsUnicode) <> 0
        For Each flag As Integer In StringDataFlags
            If (linkFlags And flag) = 0 Then Continue For
            ' Each count is in characters, so with IsUnicode set the string takes twice as many
            ' bytes: a count of 5 covers 10 bytes.
            Dim length As Integer = BitConverter.ToUInt16(data, position)
            position += 2
            If flag = HasArguments Then
                If unicode Then
                    result.Argument = Text.Encoding.Unicode.GetString(data, position, length * 2)
                Else
                    result.Argument = Text.Encoding.Default.GetString(data, position, length)
                End If
            End If
            ' Strings other than the arguments are still stepped over, because each string's place
            ' depends on the strings before it.
            position += If(unicode, length * 2, length)
        Next
        Return result
    End Function

    Private Shared Function ReadAnsiZ(ByVal data As Byte(), ByVal start As Integer) As String
        ' The string runs from start up to the first zero byte, and the terminator is left out.
        Dim finish As Integer = Array.IndexOf(data, CByte(0), start)
        Return Text.Encoding.Default.GetString(data, start, finish - start)
    End Function

    Private Shared Function ReadUnicodeZ(ByVal data As Byte(), ByVal start As Integer) As String
        Dim finish As Integer = start
        ' Steps two bytes at a time, so a UTF-16 character with one zero byte, as any ASCII
        ' character has, does not end the string. Only a zero pair ends it.
        While data(finish) <> 0 OrElse data(finish + 1) <> 0
            finish += 2
        End While
        Return Text.Encoding.Unicode.GetString(data, start, finish - start)
    End Function
End Class
