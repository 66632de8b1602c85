Public Class MyClsREG_DWORD
    ''' <summary>
    ''' The DWORD stored under the key, or DefaultValue where the key or value is missing.
    ''' </summary>
    Public Shared Function GetRegValue(ByVal Hive As RegistryKey, ByVal SubKey As String, _
                                       ByVal ValueName As String, ByVal DefaultValue As Integer) As Integer
        Using key As RegistryKey = Hive.OpenSubKey(SubKey)
            If key Is Nothing Then Return DefaultValue
            Return CInt(key.GetValue(ValueName, DefaultValue))
        End Using
    End Function

    ''' <summary>
    ''' Stores Value as a DWORD, creating the key where it is missing. DefaultValue is the one that
    ''' GetRegValue gives when nothing is stored; the write does not depend on it.
    ''' </summary>
    Public Shared Sub SetRegValue(ByVal Hive As RegistryKey, ByVal SubKey As String, _
                                  ByVal ValueName As String, ByVal Value As Integer, ByVal DefaultValue As Integer)
        Using key As RegistryKey = Hive.CreateSubKey(SubKey)
            key.SetValue(ValueName, Value, RegistryValueKind.DWord)
        End Using
    End Sub
End Class
