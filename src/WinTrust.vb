' Declares Wintrust.dll functions for finding which Windows security catalog, if any, holds a
' file's hash. They are used in sequence: acquire an admin context, hash an open file handle,
' enumerate catalogs matching the hash, and read each catalog's path into CATALOG_INFO. Each
' catalog context is then released, and the admin context last.
Imports System.Runtime.InteropServices

Friend NotInheritable Class WinTrust

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Structure CATALOG_INFO
        Public cbStruct As UInteger
        ''' <summary>
        ''' Set cbStruct to the structure's marshalled size before CryptCATCatalogInfoFromContext
        ''' fills it; the path is copied inline as a fixed 260-character buffer.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=260)> _
        Public wszCatalogFile As String
    End Structure

    ''' <summary>
    ''' The private constructor leaves the class as a holder of shared declarations only.
    ''' </summary>
    Private Sub New()
    End Sub

    <DllImport("Wintrust.dll")> _
    Public Shared Function CryptCATAdminAcquireContext( _
        ByRef Context As IntPtr, _
        ByVal GUID As Integer, _
        ByVal dwFlags As Integer) _
        As Boolean
    End Function

    ''' <summary>
    ''' hashSize is in-out: it carries the buffer length in and the required length out, so a first
    ''' call with a null array obtains the size.
    ''' </summary>
    <DllImport("Wintrust.dll")> _
    Public Shared Function CryptCATAdminCalcHashFromFileHandle( _
        ByVal fileHandle As IntPtr, _
        ByRef hashSize As Integer, _
        ByVal hash() As Byte, _
        ByVal dwFlags As Integer) _
        As Boolean
    End Function

    ''' <summary>
    ''' Returns IntPtr.Zero when no further catalog holds the hash; passing the previous result in
    ''' prevContext continues the enumeration.
    ''' </summary>
    <DllImport("Wintrust.dll")> _
    Public Shared Function CryptCATAdminEnumCatalogFromHash( _
        ByVal context As IntPtr, _
        ByVal hash() As Byte, _
        ByVal hashSize As Integer, _
        ByVal dwFlags As Integer, _
        ByRef prevContext As IntPtr) _
        As IntPtr
    End Function

    <DllImport("Wintrust.dll")> _
    Public Shared Function CryptCATCatalogInfoFromContext( _
        ByVal catalogContext As IntPtr, _
        ByRef infoStruct As CATALOG_INFO, _
        ByVal dwFlags As Integer) _
        As Boolean
    End Function

    <DllImport("Wintrust.dll")> _
    Public Shared Function CryptCATAdminReleaseCatalogContext( _
        ByVal context As IntPtr, _
        ByVal catalogContext As IntPtr, _
        ByVal dwFlags As Integer) _
        As Boolean
    End Function

    <DllImport("Wintrust.dll")> _
    Public Shared Function CryptCATAdminReleaseContext( _
        ByVal context As IntPtr, _
        ByVal dwFlags As Integer) _
        As Boolean
    End Function
End Class
