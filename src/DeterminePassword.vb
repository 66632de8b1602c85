''' <summary>
''' The password gate. The calling program stores the password under PasswordKey; this library
''' only reads it.
''' </summary>
Module DeterminePassword
    Private Function StoredPassword() As String
        Using key As RegistryKey = SoftPrivacyMainKey.OpenSubKey(SoftPrivacySubKey)
            If key Is Nothing Then Return ""
            Return CStr(key.GetValue(PasswordKey, ""))
        End Using
    End Function

    ''' <summary>
    ''' True when no password is stored; else frmLogin asks for it and its answer is returned.
    ''' </summary>
    Public Function DeterminePWD() As Boolean
        If StoredPassword() = "" Then Return True
        Using login As New frmLogin
            login.ShowDialog()
            Return PwdPass
        End Using
    End Function

    Public Function PwdIsRight(ByVal Password As String) As Boolean
        Return Password = StoredPassword()
    End Function
End Module
