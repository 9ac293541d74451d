Imports System.Security.Cryptography
Imports System.Text
Imports VRSA = DrariRen.security.VRSA
Imports Xunit

' R3: MD5 hash/verify and VRSA with XML keys and with the library's own RSA parameters.
Public Class SecurityTests
    <Fact>
    Public Sub Md5HashIsLowercaseHexAndVerifyIgnoresCase()
        ' "abc" has the well-known MD5 digest shown here, expected as 32 lowercase hex digits,
        ' while verify accepts the same digest in uppercase.
        Assert.Equal("900150983cd24fb0d6963f7d28e17f72", security.MD5.getMd5Hash("abc"))
        Assert.True(security.MD5.verifyMd5Hash("abc", "900150983CD24FB0D6963F7D28E17F72"))
        Assert.False(security.MD5.verifyMd5Hash("abd", "900150983cd24fb0d6963f7d28e17f72"))
    End Sub

    <Fact>
    Public Sub VrsaWithXmlKeysInteroperatesWithTheFrameworkProvider()
        ' The 1024-bit provider decrypts with PKCS#1 v1.5 padding (False for OAEP), so VRSA must
        ' produce that form with the public XML key and read it back with the private XML key; the
        ' ä checks UTF-8 both ways.
        Using provider As New RSACryptoServiceProvider(1024), v As New VRSA
            Dim cipher = v.Encrypt("utente:pässword", provider.ToXmlString(False))
            Assert.Equal("utente:pässword", Encoding.UTF8.GetString(provider.Decrypt(cipher, False)))

            Dim fromProvider = provider.Encrypt(Encoding.UTF8.GetBytes("stazione 12"), False)
            Assert.Equal("stazione 12", v.Decrypt(fromProvider, provider.ToXmlString(True)))
        End Using
    End Sub

    <Fact>
    Public Sub VrsaWithCustomParametersRoundTrips()
        Using v As New VRSA
            Assert.True(v.GenerateKeySL())
            Dim keys = v.getRsaParamSL()
            ' The private half of the SL pair is cast to the library's own RSAParameters type, not
            ' the framework's.
            Dim params = DirectCast(keys.private, DrariRen.RSA.RSAParameters)
            ' After GenerateKeySL, the WS getter must expose the same public key as the SL one.
            Assert.Equal(v.getRsaParamWS().public, keys.public)
            Dim cipher = v.Encrypt("segreto", params)
            Assert.Equal("segreto", v.Decrypt(cipher, params))
        End Using
    End Sub

    <Fact>
    Public Sub RsaRefusesTooLongDataAPublicOnlyKeyAndAForeignCipher()
        Using provider As New RSACryptoServiceProvider(1024), other As New RSACryptoServiceProvider(1024), v As New VRSA
            Dim pub = provider.ToXmlString(False)
            ' PKCS#1 v1.5 fits at most 128 - 11 = 117 bytes in a 1024-bit key, so 118 ASCII x's
            ' are refused and 117 are accepted.
            Assert.Throws(Of CryptographicException)(Function() v.Encrypt(New String("x"c, 118), pub))
            Dim cipher = v.Encrypt(New String("x"c, 117), pub)
            ' Decrypting needs the matching private key: a public-only XML key and another pair's
            ' private key both throw.
            Assert.Throws(Of CryptographicException)(Function() v.Decrypt(cipher, pub))
            Assert.Throws(Of CryptographicException)(Function() v.Decrypt(cipher, other.ToXmlString(True)))
        End Using
    End Sub
End Class
