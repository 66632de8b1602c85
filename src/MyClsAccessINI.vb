Public Class MyClsAccessINI
    ''' <summary>
    ''' The value of Key in [Section] of an INI file, names compared without case; "" where the
    ''' file, section or key is missing. A byte order mark sets the file's encoding (Desktop.ini is
    ''' often UTF-16).
    ''' </summary>
    Public Shared Function INIRead(ByVal INIFile As String, ByVal Section As String, ByVal Key As String) As String
        If Not IO.File.Exists(INIFile) Then Return ""
        Dim inSection As Boolean = False
        For Each rawLine As String In IO.File.ReadAllLines(INIFile)
            Dim line As String = rawLine.Trim()
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                inSection = String.Equals(line.Substring(1, line.Length - 2).Trim(), Section, StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso line.Contains("=") Then
                Dim equals As Integer = line.IndexOf("="c)
                If String.Equals(line.Substring(0, equals).Trim(), Key, StringComparison.OrdinalIgnoreCase) Then
                    Return line.Substring(equals + 1).Trim()
                End If
            End If
        Next
        Return ""
    End Function
End Class
