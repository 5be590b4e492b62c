Namespace TachoFileViewer
''' <summary>
''' Holds one certificate parsed from raw bytes and checks signatures with its public key, which
''' only CheckSignature uses.
''' </summary>
Public Class Certificate
    ' ################## Variables ##################
    'Full Data
    Protected data As Byte()
    'Profile Identifier
    Protected ProfileId As Byte()
    'Certification Authority Reference
    Protected AuthorityRef As Byte()
    'CHA
    Protected HolderAuth As Byte()
    'End of Validity
    Protected EndOfValidity As Byte()

    ''' <summary>
    ''' Eight-byte holder identifier, set by both constructor branches.
    ''' </summary>
    Protected Identifier As Byte()

    'Certificate Holder's Public Key
    Public RSApublickey As RSAPublicKey


    ' ################## methods ##################
    'Constructor
    Public Sub New(ByVal DataIn As Byte())
        data = DataIn
        ' A 144-byte input is read as an identifier plus a key of 144 - 8 = 136 bytes. Any other
        ' length uses the fixed layout below, which reaches position 164, the size EncryptedCert
        ' passes in (106 + 58).
        If (data.Length = 144) Then
            'leaf cert
            Identifier = BinaryFunctions.SubByte(data, 1, 8)
            Dim length As Integer = data.Length - 8
            RSApublickey = New RSAPublicKey(BinaryFunctions.SubByte(data, 9, length))
        Else
            ' For a 164-byte input the fields run authority reference (8 bytes from 2), end of
            ' validity (4 from 17), identifier (8 from 21) and 136 key bytes from 29, ending at 28
            ' + 136 = 164.
            Identifier = BinaryFunctions.SubByte(data, 21, 8)
            AuthorityRef = BinaryFunctions.SubByte(data, 2, 8)
            EndOfValidity = BinaryFunctions.SubByte(data, 17, 4)
            RSApublickey = New RSAPublicKey(BinaryFunctions.SubByte(data, 29, 136))
        End If
    End Sub

    Public Function dataToHex() As String
        Return BinaryFunctions.BytesToHexString(data)
    End Function

    Public Function IdentifierToHex() As String
        If Identifier Is Nothing Then
            Return ""
        End If
        Return BinaryFunctions.BytesToHexString(Identifier)
    End Function

    ''' <summary>
    ''' AuthorityRef is only set by the constructor branch for inputs that are not 144 bytes long.
    ''' </summary>
    Public Function CertificateAuthorityRefToHex() As String
        Return BinaryFunctions.BytesToHexString(AuthorityRef)
    End Function

    Public Function CheckSignature(ByVal SignedData As Byte(), ByVal Signature As Byte()) As Boolean
        'Check signature with certificate of previous object
        Dim derEncoded As Byte() = RSApublickey.perform(Signature)
        ' Go on only when the key operation yields exactly 127 bytes; every failed check below
        ' falls through to False.
        If (derEncoded.Length = 127) Then
            ' The last 20 bytes are compared with a fresh SHA-1 of SignedData, both as hex
            ' strings.
            Dim hash As Byte() = BinaryFunctions.SubByte(derEncoded, 108, 20)
            Dim sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider
            Dim hashed As Byte() = sha1.ComputeHash(SignedData)
            sha1.Dispose()
            Dim hashHex As String = BinaryFunctions.BytesToHexString(hashed)
            Dim hashExtract As String = BinaryFunctions.BytesToHexString(hash)
            If (hashHex = hashExtract) Then
                Dim HashDerHeader As Byte() = {&H30, &H21, &H30, &H9, &H6, &H5, &H2B, &HE, &H3, &H2, &H1A, &H5, &H0, &H4, &H14}
                Dim HashDerHeaderString As String = BinaryFunctions.BytesToHexString(HashDerHeader)
                ' The 15 bytes just before the extracted hash must equal the fixed header.
                Dim HashDerHeaderExtract As String = BinaryFunctions.BytesToHexString(BinaryFunctions.SubByte(derEncoded, 93, 15))
                If HashDerHeaderString = HashDerHeaderExtract Then
                    Dim FoundIssue As Boolean = False
                    ' Bytes 1 to 90 must all be FF, and byte 0 is not checked, so True needs the
                    ' length, hash, header and padding checks all to pass.
                    For i = 1 To 90
                        If Not derEncoded(i) = &HFF Then
                            FoundIssue = True
                        End If
                    Next
                    If Not FoundIssue Then
                        Return True
                    End If
                End If
            End If
        End If
        Return False
    End Function

End Class
End Namespace
