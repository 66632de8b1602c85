' Decides whether a form may proceed. The registration status passes silently when Registered,
' returns False when Expired, and for any other status is appended to the form's title before
' checks continue. The password check must then succeed. Any exception shows its message and
' returns False.
Imports System
Imports System.Windows.Forms

Public Class RegisterPWDOK
    Public Shared Function RegisteredAndPasswordOK(ByVal FormName As Form) As Boolean
        Return RegPWDOK(FormName)
    End Function
    Private Shared Function RegPWDOK(ByVal FormName As Form) As Boolean
        Try
            Dim RegStatus As String = MyClsDetermineRegister.DetermineRegistered()
            ' Statuses are compared as enum-name strings, so an exact text match is required.
            If RegStatus = MyClsDetermineRegister.EnumRegisterStatus.Registered.ToString Then
            ElseIf RegStatus <> MyClsDetermineRegister.EnumRegisterStatus.Expired.ToString Then
                FormName.Text = FormName.Text & My.Resources.TitleStatusPrefix & RegStatus & My.Resources.TitleStatusSuffix
            Else
                Return False
            End If

            If DeterminePassword.DeterminePWD() = False Then
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try
        Return True
    End Function
End Class
