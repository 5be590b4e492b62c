Imports System.Numerics
Imports System.Security.Cryptography

''' <summary>
''' The certificate chain of Appendix 11, made here: a root key, a Member State certificate it
''' signs, a card certificate that one signs, and a section signed with the card's key.
''' </summary>
Public Class CertificateTests

    <Fact>
    Public Sub ChainRecoversCertificatesAndChecksSectionSignatures()
        Using root As New RSACryptoServiceProvider(1024), memberState As New RSACryptoServiceProvider(1024), card As New RSACryptoServiceProvider(1024)
            Dim rootKey As New Certificate(Cat(Reference(1), PublicKey(root)))
            Dim msCert As EncryptedCert = Recover(rootKey, Issue(root, Reference(1), Reference(2), memberState))
            Assert.True(msCert.Decrypted)
            Assert.Equal(BinaryFunctions.BytesToHexString(Reference(2)), msCert.Certificate.IdentifierToHex)
            Dim cardCert As EncryptedCert = Recover(msCert.Certificate, Issue(memberState, Reference(2), Reference(3), card))
            Assert.True(cardCert.Decrypted)

            Dim section As Byte() = {1, 0, 0, 6, 12}
            Dim signature As Byte() = card.SignData(section, "SHA1")
            Assert.True(cardCert.Certificate.CheckSignature(section, signature))
            Assert.False(cardCert.Certificate.CheckSignature({1, 0, 0, 6, 13}, signature))
            Assert.False(msCert.Certificate.CheckSignature(section, signature))
        End Using
    End Sub

    ''' <summary>
    ''' As TachographCard does: the issuer's key opens the signature, whose Cr' and hash complete
    ''' the certificate.
    ''' </summary>
    Private Function Recover(ByVal issuer As Certificate, ByVal data As Byte()) As EncryptedCert
        Dim cert As New EncryptedCert(data)
        Assert.Equal(issuer.IdentifierToHex, cert.CertificateAuthorityRefToHex)
        Dim recovered As Byte() = issuer.RSApublickey.perform(cert.signToBa)
        Assert.Equal({106, 188}, {recovered(0), recovered(recovered.Length - 1)})
        cert.setCr(BinaryFunctions.SubByte(recovered, 2, 106))
        cert.setHash(BinaryFunctions.SubByte(recovered, 108, 20))
        cert.decryptCert()
        Return cert
    End Function

    ''' <summary>
    ''' A certificate of 194 bytes: the signature with message recovery over its content, the
    ''' content's last 58 bytes, the authority reference.
    ''' </summary>
    Private Function Issue(ByVal issuer As RSA, ByVal authority As Byte(), ByVal holder As Byte(), ByVal key As RSA) As Byte()
        Dim content As Byte() = Cat({1}, authority, Zeros(7), Zeros(4), holder, PublicKey(key))
        Dim recoverable As Byte() = Cat({&H6A}, content.Take(106).ToArray, SHA1.Create.ComputeHash(content), {&HBC})
        Dim parameters As RSAParameters = issuer.ExportParameters(True)
        Dim signed As BigInteger = BigInteger.ModPow(Unsigned(recoverable), Unsigned(parameters.D), Unsigned(parameters.Modulus))
        Dim bytes As Byte() = signed.ToByteArray.Reverse.SkipWhile(Function(b) b = 0).ToArray
        Return Cat(Zeros(128 - bytes.Length), bytes, content.Skip(106).ToArray, authority)
    End Function

    Private Function Unsigned(ByVal bigEndian As Byte()) As BigInteger
        Return New BigInteger(bigEndian.Reverse.Concat({CByte(0)}).ToArray)
    End Function

    ''' <summary>
    ''' Modulus (128 bytes) and exponent (8 bytes).
    ''' </summary>
    Private Function PublicKey(ByVal key As RSA) As Byte()
        Dim parameters As RSAParameters = key.ExportParameters(False)
        Return Cat(parameters.Modulus, Zeros(8 - parameters.Exponent.Length), parameters.Exponent)
    End Function

    Private Function Reference(ByVal serial As Byte) As Byte()
        Return {&HD, &H44, &H20, &H20, serial, 0, 0, 1}
    End Function

End Class
