Imports System.Runtime.InteropServices

Friend NotInheritable Class WinCrypt

    ''' <summary>
    ''' Holds only shared declarations, so it is never instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Opens a file or blob as a crypto object. The last three arguments receive the certificate
    ''' store, the message handle and the context, in that order.
    ''' </summary>
    <DllImport("Crypt32.dll", SetLastError:=True)> _
    Public Shared Function CryptQueryObject( _
        ByVal dwObjectType As Integer, _
        ByVal pvObject As IntPtr, _
        ByVal dwExpectedContentTypeFlags As Integer, _
        ByVal dwExpectedFormatTypeFlags As Integer, _
        ByVal dwFlags As Integer, _
        ByRef pdwMsgAndCertEncodingType As Integer, _
        ByRef pdwContentType As Integer, _
        ByRef pdwFormatType As Integer, _
        ByRef phCertStore As IntPtr, _
        ByRef phMsg As IntPtr, _
        ByRef ppvContext As IntPtr) _
        As Boolean
    End Function

    ''' <summary>
    ''' With IntPtr.Zero as the buffer only the size needed is written to pcbData.
    ''' </summary>
    <DllImport("Crypt32.dll", SetLastError:=True)> _
    Public Shared Function CryptMsgGetParam( _
        ByVal hCryptMsg As IntPtr, _
        ByVal dwParamType As Integer, _
        ByVal dwIndex As Integer, _
        ByVal pvData As IntPtr, _
        ByRef pcbData As Integer) _
        As Boolean
    End Function

    <DllImport("Crypt32.dll", SetLastError:=True)> _
    Public Shared Function CryptMsgGetParam( _
        ByVal hCryptMsg As IntPtr, _
        ByVal dwParamType As Integer, _
        ByVal dwIndex As Integer, _
        <[In](), Out()> ByVal pvData() As Byte, _
        ByRef pcbData As Integer) _
        As Boolean
    End Function
End Class
