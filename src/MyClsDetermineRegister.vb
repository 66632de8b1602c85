Imports System.Globalization

''' <summary>
''' Trial state kept under SoftPrivacySubKey: the day of first use, and a mark once the trial is
''' over. There is no key check, so no status here is Registered.
''' </summary>
Public Class MyClsDetermineRegister
    Public Enum EnumRegisterStatus
        Registered
        Trial
        Expired
    End Enum

    ''' <summary>
    ''' The first call records today as the day of first use. From ExpireDays days after it, or
    ''' once expiry is recorded, the status is Expired and stays so.
    ''' </summary>
    Public Shared Function DetermineRegistered() As String
        Using key As RegistryKey = SoftPrivacyMainKey.CreateSubKey(SoftPrivacySubKey)
            Dim firstUse As String = CStr(key.GetValue(DateKey, ""))
            If firstUse = "" Then
                firstUse = Date.Today.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                key.SetValue(DateKey, firstUse)
            End If
            If CStr(key.GetValue(ExpiredKey, "")) <> "" OrElse _
               Date.Today >= Date.ParseExact(firstUse, "yyyy-MM-dd", CultureInfo.InvariantCulture).AddDays(ExpireDays) Then
                key.SetValue(ExpiredKey, "1")
                Return EnumRegisterStatus.Expired.ToString
            End If
        End Using
        Return EnumRegisterStatus.Trial.ToString
    End Function
End Class
