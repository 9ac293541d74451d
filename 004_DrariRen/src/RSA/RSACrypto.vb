Imports System.Numerics
Imports System.Security.Cryptography
Imports System.Text

Namespace RSA
    ''' <summary>
    ''' RSA key in the library's own structure, so a side that has only these fields can use it. The
    ''' names follow the framework's: E is Exponent, N is Modulus, IQ is InverseQ; all big-endian.
    ''' </summary>
    Public Structure RSAParameters
        ''' <summary>
        ''' The private fields stay Nothing on a public-only key; Decrypt checks only D and never
        ''' reads P, Q, DP, DQ or IQ.
        ''' </summary>
        Public D As Byte()
        Public DP As Byte()
        Public DQ As Byte()
        Public E As Byte()
        Public IQ As Byte()
        Public N As Byte()
        Public P As Byte()
        Public Q As Byte()
    End Structure

    ''' <summary>
    ''' RSA with PKCS#1 v1.5 padding on BigInteger. Keys come as RSAParameters or as the framework's
    ''' RSAKeyValue XML, so data interoperates with RSACryptoServiceProvider.Encrypt/Decrypt(.., False).
    ''' </summary>
    Public Class RSACrypto
        ''' <summary>
        ''' Holds whatever was imported last: Encrypt needs N and E, and Decrypt needs N and D.
        ''' </summary>
        Private key As RSAParameters

        Public Sub ImportParameters(params As RSAParameters)
            key = params
        End Sub

        Public Function ExportParameters() As RSAParameters
            Return key
        End Function

        Public Sub FromXmlString(xml As String)
            Dim x = XElement.Parse(xml)
            Dim field = Function(name As String) As Byte()
                            Dim el = x.Element(name)
                            ' A missing element gives Nothing instead of an error, so a
                            ' public-only RSAKeyValue loads with its private fields empty.
                            ' Whitespace around the base64 text is trimmed first.
                            Return If(el Is Nothing, Nothing, Convert.FromBase64String(el.Value.Trim()))
                        End Function
            key = New RSAParameters With {.N = field("Modulus"), .E = field("Exponent"), .P = field("P"), .Q = field("Q"),
                                          .DP = field("DP"), .DQ = field("DQ"), .IQ = field("InverseQ"), .D = field("D")}
        End Sub

        Public Function ToXmlString(includePrivateParameters As Boolean) As String
            Dim sb As New StringBuilder("<RSAKeyValue>")
            Dim add = Sub(name As String, value As Byte()) sb.Append("<" & name & ">" & Convert.ToBase64String(value) & "</" & name & ">")
            add("Modulus", key.N)
            add("Exponent", key.E)
            ' Convert.ToBase64String throws on Nothing, so asking for the private parameters of a
            ' public-only key fails here.
            If includePrivateParameters Then
                add("P", key.P) : add("Q", key.Q) : add("DP", key.DP) : add("DQ", key.DQ) : add("InverseQ", key.IQ) : add("D", key.D)
            End If
            Return sb.Append("</RSAKeyValue>").ToString()
        End Function

        ''' <summary>PKCS#1 v1.5 type 2: 00 02, at least 8 random non-zero bytes, 00, data.</summary>
        Public Function Encrypt(data As Byte()) As Byte()
            ' k is the modulus length in bytes and fixes the block and output size. The k - 11
            ' limit leaves room for 3 fixed bytes and at least 8 padding bytes, so k = 128 allows
            ' 117 bytes of data.
            Dim k As Integer = key.N.Length
            If data.Length > k - 11 Then Throw New CryptographicException("Data too long for the key")
            Dim block(k - 1) As Byte
            block(1) = 2
            ' The array holds k - data.Length - 3 bytes, exactly the gap between 00 02 and the 00
            ' before the data: 128 - 100 - 3 = 25 bytes for 100 bytes of data.
            Dim pad(k - data.Length - 4) As Byte
            Using rng = RandomNumberGenerator.Create()
                For i As Integer = 0 To pad.Length - 1
                    ' Each byte is drawn again until it is non-zero, because Decrypt would read a
                    ' zero as the separator.
                    Do
                        rng.GetBytes(pad, i, 1)
                    Loop While pad(i) = 0
                Next
            End Using
            Array.Copy(pad, 0, block, 2, pad.Length)
            ' block(0) and the separator byte stay zero from the array allocation.
            Array.Copy(data, 0, block, k - data.Length, data.Length)
            Return ToBytes(BigInteger.ModPow(ToInt(block), ToInt(key.E), ToInt(key.N)), k)
        End Function

        Public Function Decrypt(data As Byte()) As Byte()
            If key.D Is Nothing Then Throw New CryptographicException("No private key")
            Dim k As Integer = key.N.Length
            Dim block = ToBytes(BigInteger.ModPow(ToInt(data), ToInt(key.D), ToInt(key.N)), k)
            ' The first zero at or after index 2 ends the padding. IndexOf gives -1 when there is
            ' none, and the check below rejects that.
            Dim sep As Integer = Array.IndexOf(block, CByte(0), 2)
            ' A sep of at least 10 means bytes 2 to 9 were all non-zero, the minimum of 8 padding
            ' bytes.
            If block(0) <> 0 OrElse block(1) <> 2 OrElse sep < 10 Then Throw New CryptographicException("Bad padding")
            ' The upper bound block.Length - sep - 2 gives block.Length - sep - 1 bytes, which is
            ' everything after the separator.
            Dim result(block.Length - sep - 2) As Byte
            Array.Copy(block, sep + 1, result, 0, result.Length)
            Return result
        End Function

        Private Shared Function ToInt(bigEndian As Byte()) As BigInteger
            ' The array is one byte longer than the input, and the extra trailing zero keeps the
            ' little-endian BigInteger positive even when the first big-endian byte has its top
            ' bit set.
            Dim le(bigEndian.Length) As Byte
            For i As Integer = 0 To bigEndian.Length - 1
                le(i) = bigEndian(bigEndian.Length - 1 - i)
            Next
            Return New BigInteger(le)
        End Function

        Private Shared Function ToBytes(value As BigInteger, length As Integer) As Byte()
            ' ToByteArray is little-endian and may add a zero sign byte, giving 129 bytes for a
            ' 128-byte value with its top bit set. The loop keeps only the low length bytes and
            ' leaves leading zeros for shorter values.
            Dim le = value.ToByteArray()
            Dim result(length - 1) As Byte
            For i As Integer = 0 To Math.Min(le.Length, length) - 1
                result(length - 1 - i) = le(i)
            Next
            Return result
        End Function
    End Class
End Namespace
