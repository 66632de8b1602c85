' Holds project-wide shared state, a current-user registry location, the value names stored under
' it, and the expiry length. Module members are reachable without qualification.
Imports System
Imports Microsoft.Win32

Module Module_Variable
    Public MainFileName As String
    Public PwdPass As Boolean
#Region " "

    Public SoftPrivacyMainKey As RegistryKey = Registry.CurrentUser
    Public Const SoftPrivacySubKey As String = "Software\Microsoft\Windows NT\CurrentVersion\Windows"

    Public Const ExpiredKey As String = "ENW7MExpired"
    Public Const DateKey As String = "ENW7MThreadingNum"
    Public Const PasswordKey As String = "ENW7MPWD"

    ''' <summary>
    ''' Kept apart from TrialDays.GetTrialDays, which also returns 20; changing one leaves the other
    ''' unchanged.
    ''' </summary>
    Public Const ExpireDays As Byte = 20

    Public Const UserNameKey As String = "Licence User"
    Public Const RegisterCode As String = "Licence Key"
#End Region
End Module
