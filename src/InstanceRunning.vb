' Finds another running process with the same process name whose main module reports the same
' CompanyName in its version info. If one is found, its main window is restored and brought to the
' front. LoadPreviousInstance returns True only in that case. If an exception occurs while
' scanning, the scan stops and the function reports that no instance was found.
Imports System
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Diagnostics

Public Class InstanceRunning
    Private Declare Function ShowWindowAsync Lib "user32" (ByVal hWnd As IntPtr, ByVal cmdShow As Integer) As Boolean
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean

    Private Const SW_SHOWNORMAL As Integer = 1

    Private Shared Function RunningInstance() As Process
        Dim currentProcess As Process
        Dim processes() As Process
        Dim thisProcess As Process

        Try
            currentProcess = Process.GetCurrentProcess()
            processes = Process.GetProcessesByName(currentProcess.ProcessName)
            '瀏覽記憶體內的所有處理程序

            For Each thisProcess In processes
                ' The current process also appears in the name-matched list, so it is skipped by
                ' Id. Otherwise it would match itself, and every launch would find an instance.
                If thisProcess.Id <> currentProcess.Id Then
                    ' Reading MainModule on some processes can throw; the Catch below then ends
                    ' the loop and any later matches in the array go unchecked.
                    If currentProcess.MainModule.FileVersionInfo.CompanyName = _
                       thisProcess.MainModule.FileVersionInfo.CompanyName Then
                        Return thisProcess 'return another instance
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Private Shared Sub HandleRunningInstance(ByVal instance As Process)
        Try
            ' Showing the window first undoes a minimized state before it is given foreground
            ' focus. Any exception from either call is swallowed, so True is still returned to the
            ' caller.
            ShowWindowAsync(instance.MainWindowHandle, SW_SHOWNORMAL)
            SetForegroundWindow(instance.MainWindowHandle)
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Function LoadPreviousInstance() As Boolean
        Dim instance As Process = InstanceRunning.RunningInstance
        If instance IsNot Nothing Then
            InstanceRunning.HandleRunningInstance(instance)
            Return True
        End If
        Return False
    End Function
End Class
