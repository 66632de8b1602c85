' Wraps the Windows System Restore WMI class. One method creates a restore point through a
' late-bound moniker, and the other turns restore on or off for a drive through System.Management.
' Both treat a WMI return value of zero as success and return False when an exception is thrown.
Imports System.Management
Public Class SystemRestore

    Public Shared Function CreateSystemPoint(ByVal RestorePointName As String) As Boolean
        Dim Msg = ""
        Try
            Dim objWMIService = GetObject("winmgmts:\\.\root\default:Systemrestore")
            Dim errResults = objWMIService.CreateRestorePoint(RestorePointName, 12, 100)
            Msg = errResults.ToString
            ' Success only when the result text is exactly "0"; any other return code falls
            ' through to False.
            If Msg = "0" Then Return True
        Catch ex As Exception

        End Try
        Return False
    End Function
    Public Shared Function EnableSRForPartitoin(ByVal Enable As Boolean, ByVal DriveLetter As String) As Boolean
        Try
            Dim ManagementScope As New System.Management.ManagementScope("root\default")
            Dim ManagementPath As New System.Management.ManagementPath("SystemRestore")
            Dim ManagementOption As New System.Management.ObjectGetOptions
            Dim ManagementClass As New System.Management.ManagementClass(ManagementScope, ManagementPath, ManagementOption)
            Dim MethodName As String
            If Enable Then
                MethodName = "Enable"
            Else
                MethodName = "Disable"
            End If
            Dim ManagementParameter As Management.ManagementBaseObject
            ' The parameter object comes from the chosen method name, so Enable and Disable share
            ' the same Drive setup.
            ManagementParameter = ManagementClass.GetMethodParameters(MethodName)
            ManagementParameter("Drive") = DriveLetter
            Dim ManagementBaseObject As Management.ManagementBaseObject
            ManagementBaseObject = ManagementClass.InvokeMethod(MethodName, ManagementParameter, Nothing)
            ' The ReturnValue property is converted with CInt; zero gives True and any other code
            ' gives False.
            Return CInt(ManagementBaseObject("ReturnValue")) = 0
        Catch ex As Exception
        End Try
        Return False
    End Function
End Class
