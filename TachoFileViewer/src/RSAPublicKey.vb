' Holds an RSA public key read from a 136-byte block and applies raw modular exponentiation with
' it; the constructor slices out the modulus and exponent and parses them once, and perform then
' reuses both for each input.
Imports System.Numerics

Namespace TachoFileViewer
Public Class RSAPublicKey
    Protected data() As Byte
    Protected ExponentBytes() As Byte
    Protected ModulusBytes() As Byte

    Protected Exponent As BigInteger
    Protected Modulus As BigInteger

    Sub New(ByVal DataIn() As Byte) 'DataIn is 136 bytes
        data = DataIn
        ExponentBytes = BinaryFunctions.SubByte(DataIn, 129, 8)
        ModulusBytes = BinaryFunctions.SubByte(DataIn, 1, 128)

        'calculate number elements
        Dim ExponentString As String = "0" & BinaryFunctions.BytesToHexString(ExponentBytes)
        Dim ModulusString As String = "0" & BinaryFunctions.BytesToHexString(ModulusBytes)

        BigInteger.TryParse(ExponentString, Globalization.NumberStyles.AllowHexSpecifier, Nothing, Exponent)
        BigInteger.TryParse(ModulusString, Globalization.NumberStyles.AllowHexSpecifier, Nothing, Modulus)
    End Sub

    Public Function dataToHex() As String
        Return BinaryFunctions.BytesToHexString(data)
    End Function

    Public Function perform(ByVal DataIn() As Byte) As Byte()
        Dim CalcString As String = "0"
        CalcString += BinaryFunctions.BytesToHexString(DataIn)

        Dim CalcBigInt As BigInteger = 0
        BigInteger.TryParse(CalcString, Globalization.NumberStyles.AllowHexSpecifier, Nothing, CalcBigInt)

        Dim result As BigInteger = BigInteger.ModPow(CalcBigInt, Exponent, Modulus)

        ' ToByteArray is little-endian, so the reverse gives big-endian order; the result is not
        ' padded to the modulus length and may carry one leading zero byte.
        Dim ResultBytes() As Byte = result.ToByteArray
        Array.Reverse(ResultBytes)

        Return ResultBytes
    End Function

End Class
End Namespace
