Imports System.Management
Imports System.ServiceProcess

Namespace ServiceControllerExtended
    ''' <summary>
    ''' A ServiceController that also reads and sets the service's startup type.
    ''' </summary>
    Public Class ServiceControllerEx
        Inherits ServiceController

        ''' <summary>
        ''' Start values 0 to 4 as Windows keeps them under the service's key, named as Win32_Service
        ''' takes them.
        ''' </summary>
        Private Shared ReadOnly StartModes As String() = {"Boot", "System", "Automatic", "Manual", "Disabled"}

        Public Sub New(ByVal ServiceName As String)
            MyBase.New(ServiceName)
        End Sub

        Public Property StartupType() As String
            Get
                Using key As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Services\" & ServiceName)
                    Return StartModes(CInt(key.GetValue("Start")))
                End Using
            End Get
            Set(ByVal value As String)
                ' The service manager takes the change at once, unlike a write to the registry.
                Using service As New ManagementObject("Win32_Service.Name='" & ServiceName & "'")
                    Dim returnValue As UInteger = CUInt(service.InvokeMethod("ChangeStartMode", New Object() {value}))
                    If returnValue <> 0 Then
                        Throw New InvalidOperationException("ChangeStartMode failed with " & returnValue.ToString())
                    End If
                End Using
            End Set
        End Property
    End Class
End Namespace
