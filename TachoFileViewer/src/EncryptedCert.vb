Namespace TachoFileViewer
''' <summary>
''' Splits an input into a signature, a 58-byte part and an authority reference. Once setCr and
''' setHash have supplied the remaining part and its expected hash, decryptCert rebuilds a
''' Certificate from both parts.
''' </summary>
Public Class EncryptedCert
    Protected data As Byte()
    Protected sign As Byte()
    Protected cndash As Byte()
    Protected CertificateAuthorityRef As Byte()

    Protected cr As Byte()
    Protected hash As Byte()

    Public Decrypted As Boolean
    Public Certificate As Certificate

    Public Sub New(ByVal DataIn As Byte())
        data = DataIn
        ' The parts sit back to back: 128 bytes, then 58 bytes from 129, then everything from 187,
        ' so a 194-byte input leaves 194 - 186 = 8 bytes of reference.
        sign = BinaryFunctions.SubByte(data, 1, &H80)
        cndash = BinaryFunctions.SubByte(data, &H81, &H3A)
        CertificateAuthorityRef = BinaryFunctions.SubByte(data, &HBB, data.Length - &HBA)
        Decrypted = False
    End Sub

    Public Function dataToBa() As Byte()
        Return data
    End Function

    Public Function dataToHex() As String
        Return BinaryFunctions.BytesToHexString(data)
    End Function

    Public Function signToBa() As Byte()
        Return sign
    End Function

    Public Function signToHex() As String
        Return BinaryFunctions.BytesToHexString(sign)
    End Function

    Public Function cndashToBa() As Byte()
        Return cndash
    End Function

    Public Function cndashToHex() As String
        Return BinaryFunctions.BytesToHexString(cndash)
    End Function

    Public Function CertificateAuthorityRefToBa() As Byte()
        Return CertificateAuthorityRef
    End Function

    Public Function CertificateAuthorityRefToHex() As String
        Return BinaryFunctions.BytesToHexString(CertificateAuthorityRef)
    End Function

    Public ReadOnly Property IsTestCertificate() As Boolean
        Get
            ' Two bytes taken from position 6 of the authority reference decide the result.
            Dim CARef As Byte() = BinaryFunctions.SubByte(CertificateAuthorityRef, 6, 2)
            Dim CheckString As Byte() = {&H54, &H4B}
            '"TK" as FF (not public)
            Return CARef.SequenceEqual(CheckString)
        End Get
    End Property

    ''' <summary>
    ''' Stores the array reference as given and always reports success; both setters must run before
    ''' decryptCert, whose first line reads both lengths and would throw on Nothing.
    ''' </summary>
    Public Function setCr(ByVal DataIn As Byte()) As Boolean
        cr = DataIn
        Return True
    End Function

    Public Function setHash(ByVal DataIn As Byte()) As Boolean
        hash = DataIn
        Return True
    End Function

    Public Function decryptCert() As Boolean
        ' Only a 106-byte part and a 20-byte hash are accepted; otherwise the function ends
        ' without a Return and so yields False.
        If cr.Length = 106 AndAlso hash.Length = 20 Then
            Dim DataCombined As Byte() = BinaryFunctions.JoinBytes(cr, cndash)
            Dim HashCombined As Byte()
            Dim sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider
            HashCombined = sha1.ComputeHash(DataCombined)
            sha1.Dispose()
            ' Both sides are 20 bytes here, so every byte is compared, and any difference returns
            ' False before a Certificate is built.
            If HashCombined.Length = hash.Length Then
                For i = 0 To HashCombined.Length - 1
                    If Not HashCombined(i) = hash(i) Then
                        Return False
                    End If
                Next
            End If

            ' The 164-byte combination (106 + 58) takes the Certificate constructor's non-144
            ' branch, and Decrypted turns True only after this succeeds.
            Certificate = New Certificate(DataCombined)
            Decrypted = True
            Return True
        End If
    End Function
End Class
End Namespace
