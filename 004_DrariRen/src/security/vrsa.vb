' Encrypts and decrypts UTF-8 text with RSA and creates and exports key pairs. Encrypt and Decrypt
' build a fresh RSACrypto on each call from either an XML key string or the project's RSA
' parameter structure, so they need no key on the instance. GenerateKeySL and GenerateKeyWS create
' a framework RSACryptoServiceProvider; only GenerateKeySL also copies that key into the
' instance's oRSA for getRsaParamSL. Dispose releases the provider.
Imports System
Imports System.Text
Imports System.Security.Cryptography

Namespace security
''' <summary>
''' Class used to encrypt / decrypt data using RSA
''' </summary>
Public Class VRSA
    Implements IDisposable

    Private disposedValue As Boolean
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
    Public Structure PrivateAndPublicKey
        Public [public] As String
        Public [private] As Object
    End Structure
    ''' <summary>
    ''' oRSA gets its key from GenerateKeySL or setRsaParametersSL and backs getRsaParamSL.
    ''' </summary>
    Private oRSA As New DrariRen.RSA.RSACrypto
    Private rsaProvider As RSACryptoServiceProvider
    Public Sub New()
    End Sub
    ''' <summary>
    ''' avec un keystruct custom ( evite la dépendance à System.Security.Cryptography coté serv cash )
    ''' </summary>
    Public Function Encrypt(Source As String, RSAKeyInfo As DrariRen.RSA.RSAParameters) As Byte()
        ' Decrypt reads the result back as UTF-8, so a round trip with matching keys returns the
        ' same string.
        Dim sourceb As Byte() = Encoding.UTF8.GetBytes(Source)
        Dim orsa1 As New DrariRen.RSA.RSACrypto
        orsa1.ImportParameters(RSAKeyInfo)
        Return orsa1.Encrypt(sourceb)
    End Function
    Public Function Encrypt(Source As String, RSAKeyInfo As String) As Byte()
        Dim sourceb As Byte() = Encoding.UTF8.GetBytes(Source)
        Dim orsa1 As New DrariRen.RSA.RSACrypto
        orsa1.FromXmlString(RSAKeyInfo)
        Return orsa1.Encrypt(sourceb)
    End Function

    Public Function Decrypt(source As Byte(), RSAKeyInfo As String) As String
        Dim orsa1 As New DrariRen.RSA.RSACrypto
        orsa1.FromXmlString(RSAKeyInfo)
        Dim unencrypted = orsa1.Decrypt(source)
        Return Encoding.UTF8.GetString(unencrypted, 0, unencrypted.Length)
    End Function
    Public Function Decrypt(source As Byte(), RSAKeyInfo As DrariRen.RSA.RSAParameters) As String
        Dim orsa1 As New DrariRen.RSA.RSACrypto
        orsa1.ImportParameters(RSAKeyInfo)
        Dim unencrypted = orsa1.Decrypt(source)
        Return Encoding.UTF8.GetString(unencrypted, 0, unencrypted.Length)
    End Function

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If Me.rsaProvider IsNot Nothing Then
                    Me.rsaProvider.Dispose()
                End If
            End If
        End If
        ' The flag is set even when disposing is False, and once set, later calls dispose nothing.
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Public Function getRsaParamSL() As PrivateAndPublicKey
        Dim returnvalue As New PrivateAndPublicKey
        returnvalue.private = Me.oRSA.ExportParameters
        ' ToXmlString(False) writes only the public modulus and exponent, so this string can
        ' encrypt but not decrypt.
        returnvalue.public = Me.oRSA.ToXmlString(False)
        Return returnvalue
    End Function
    Public Function getRsaParamWS() As PrivateAndPublicKey
        Dim returnvalue As New PrivateAndPublicKey
        ' rsaProvider is Nothing until GenerateKeySL or GenerateKeyWS has run.
        returnvalue.private = Me.rsaProvider.ExportParameters(True)
        returnvalue.public = Me.rsaProvider.ToXmlString(False)
        Return returnvalue
    End Function
    Public Function GenerateKeySL() As Boolean
        Try
            Me.rsaProvider = New RSACryptoServiceProvider
            ' ExportParameters(True) includes the private parts; the copy maps framework names
            ' onto the project's fields: Exponent to E, InverseQ to IQ and Modulus to N.
            Dim source As RSAParameters = Me.rsaProvider.ExportParameters(True)
            Dim dest As New DrariRen.RSA.RSAParameters
            dest.D = source.D
            dest.DP = source.DP
            dest.DQ = source.DQ
            dest.E = source.Exponent
            dest.IQ = source.InverseQ
            dest.N = source.Modulus
            dest.P = source.P
            dest.Q = source.Q
            Me.oRSA.ImportParameters(dest)
            Return True
        Catch ex As Exception
            ' If the import fails, rsaProvider already holds the new provider while oRSA keeps
            ' its old key.
            Return False
        End Try
    End Function
    Public Function GenerateKeyWS() As Boolean
        Try
            ' Only the provider is replaced; oRSA keeps its earlier key, so getRsaParamSL does not
            ' reflect this key.
            Me.rsaProvider = New RSACryptoServiceProvider
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function getRsaProvider() As RSACryptoServiceProvider
        ' Returns Nothing until one of the GenerateKey methods has run.
        Return Me.rsaProvider
    End Function
    ''' <summary>
    ''' set la clé priver, retourne la clé public correspondant
    ''' </summary>
    Public Function setRsaParametersSL(params As System.Security.Cryptography.RSAParameters) As PrivateAndPublicKey
        ' The returned pair is exported from oRSA after the import, so both parts describe the key
        ' just set.
        Dim returnvalue As PrivateAndPublicKey
        Dim dest As New DrariRen.RSA.RSAParameters
        dest.D = params.D
        dest.DP = params.DP
        dest.DQ = params.DQ
        dest.E = params.Exponent
        dest.IQ = params.InverseQ
        dest.N = params.Modulus
        dest.P = params.P
        dest.Q = params.Q
        Me.oRSA.ImportParameters(dest)
        returnvalue.private = Me.oRSA.ExportParameters
        returnvalue.public = Me.oRSA.ToXmlString(False)
        Return returnvalue
    End Function
End Class
End Namespace
