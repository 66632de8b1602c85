' Reads the signer's common name (CN) from a file's Authenticode signature. If there is no
' embedded signature, it uses the system catalog that lists the file's hash. GetCompanyName tries
' the embedded signature first and asks the catalog only when that returns an empty string. Both
' lookups catch every exception and return their current result, so callers get a string rather
' than an error.
Imports System
imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports System.Text.RegularExpressions

Public Class GetSignerName
    Public Shared Function GetCompanyName(ByVal filename As String) As String
        Dim companyName As String = ""
        Try
            companyName = GetCompanyNameFromEmbeddedDigitalSignature(filename)
            ' An empty result covers both unsigned files and signatures with no CN, so both cases
            ' fall through to the catalog lookup.
            If companyName.Equals("") Then
                companyName = GetCompanyNameFromCATFile(filename)
            End If
        Catch ex As Exception

        End Try
        Return companyName
    End Function
    Public Shared Function GetCompanyNameFromEmbeddedDigitalSignature(ByVal filename As String) As String
        Dim encodingType As Integer
        Dim contentType As Integer
        Dim formatType As Integer
        Dim companyName As String = ""
        Try
            Dim pbSignedDataBlob As IntPtr = IntPtr.Zero
            Dim hMsg As IntPtr = IntPtr.Zero
            Dim store As IntPtr = IntPtr.Zero
            ' CryptQueryObject opens the file and returns a message handle in hMsg. If the call
            ' returns False, for example because the file has no embedded signature, the method
            ' returns an empty string.
            If Not WinCrypt.CryptQueryObject(1, Marshal.StringToHGlobalUni(filename), _
                                        16382, 14, 0, _
                                        encodingType, contentType, formatType, pbSignedDataBlob, hMsg, store) Then
                Return ""
            End If

            Dim cbDecoded As Integer = 0
            ' This is a two-call pattern. With IntPtr.Zero as the buffer, the call only writes the
            ' needed size into cbDecoded, which then sizes the array for the second call.
            If Not WinCrypt.CryptMsgGetParam(hMsg, 29, 0, IntPtr.Zero, cbDecoded) Then
                Return ""
            End If

            Dim signedCms As SignedCms
            ' VB array bounds are upper indexes, so cbDecoded - 1 gives exactly cbDecoded bytes.
            Dim pvData As [Byte]() = New [Byte](cbDecoded - 1) {}
            If Not WinCrypt.CryptMsgGetParam(hMsg, 29, 0, pvData, cbDecoded) Then
                Return ""
            End If
            signedCms = New SignedCms()
            signedCms.Decode(pvData)


            ' Only the first signer is read, and any further signers are ignored.
            If signedCms.SignerInfos.Count > 0 Then
                Dim signerInfo As SignerInfo = signedCms.SignerInfos(0)
                companyName = signerInfo.Certificate.Subject
                ' Takes the text after the first "CN=" up to the next comma. For example,
                ' "CN=Example Corp, O=Example" gives "Example Corp". With no CN, Match.Value is
                ' empty, so the result is empty.
                Dim rgx As New Regex("CN=([^,]+)")
                companyName = rgx.Match(companyName).Value.Replace("CN=", "")

            End If
        Catch ex As Exception
        End Try

        Return companyName
    End Function
    Public Shared Function GetCompanyNameFromCATFile(ByVal filename As String) As String
        Dim companyName As String = ""
        Try
            Dim phCatAdmin As IntPtr = IntPtr.Zero
            Dim acquired As Boolean = WinTrust.CryptCATAdminAcquireContext(phCatAdmin, 0, 0)


            Dim fs As FileStream = New System.IO.FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read, 8)
            Dim fh As IntPtr = fs.SafeFileHandle.DangerousGetHandle()

            ' The first call starts with hashSize 256 and reports the real hash length back in
            ' hashSize. ReDim then resizes the array to exactly that length, and the hash is
            ' computed again, so the array and length passed on agree.
            Dim hashSize As Integer = 256
            Dim hash As [Byte]() = New [Byte](512) {}
            Dim hashCreated As Boolean = WinTrust.CryptCATAdminCalcHashFromFileHandle(fh, hashSize, hash, 0)
            ReDim hash(hashSize - 1)
            hashCreated = WinTrust.CryptCATAdminCalcHashFromFileHandle(fh, hashSize, hash, 0)
            fs.Close()

            System.Console.WriteLine(hashCreated)

            Dim hCatInfo As IntPtr = WinTrust.CryptCATAdminEnumCatalogFromHash(phCatAdmin, hash, hashSize, 0, IntPtr.Zero)

            System.Console.WriteLine(hCatInfo)

            Dim ci = New WinTrust.CATALOG_INFO()
            ' cbStruct must hold the structure's own size before CryptCATCatalogInfoFromContext
            ' fills it.
            ci.cbStruct = CUInt(Marshal.SizeOf(ci))

            WinTrust.CryptCATCatalogInfoFromContext(hCatInfo, ci, 0)


            ' The catalog path is copied out before both contexts are released, because only the
            ' path string is needed afterwards.
            Dim strCatFilePath As String = ci.wszCatalogFile
            WinTrust.CryptCATAdminReleaseCatalogContext(phCatAdmin, hCatInfo, 0)
            WinTrust.CryptCATAdminReleaseContext(phCatAdmin, 0)

            System.Console.WriteLine(ci.wszCatalogFile)


            ' The existence check guards the case where no usable catalog path was produced.
            If System.IO.File.Exists(strCatFilePath) Then

                Dim catCert As X509Certificate = X509Certificate.CreateFromSignedFile(ci.wszCatalogFile)
                Dim catalogCertificate As X509Certificate2 = New System.Security.Cryptography.X509Certificates.X509Certificate2(catCert)
                Dim subject As String = catalogCertificate.Subject
                ' The subject is split on commas into "key=value" parts. Each key is trimmed of
                ' spaces, and the value is every piece after the first "=" joined again, so values
                ' that contain "=" survive intact. For a repeated key, the first occurrence wins.
                ' For example, "CN=Example Corp, O=Example" maps CN to "Example Corp" and O to
                ' "Example".
                Dim array As String() = subject.Split(New Char() {","c})

                Dim sDictionary As New Dictionary(Of String, String)

                For Each s As [String] In array
                    Dim key As String = s.Split(New [Char]() {"="c})(0).Trim(New [Char]() {" "c})
                    If Not sDictionary.ContainsKey(key) Then
                        sDictionary.Add(key, [String].Join("=", s.Split(New [Char]() {"="c}).Skip(1).ToArray()))
                    End If
                Next

                If sDictionary.ContainsKey("CN") Then
                    companyName = sDictionary("CN")
                End If

            End If
        Catch ex As Exception
        End Try
        Return companyName
    End Function
End Class
