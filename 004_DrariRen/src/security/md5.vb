Imports System
Imports System.IO


Namespace security
Public Class MD5
    ''' <summary>
    ''' Returns 32 lowercase hex characters, two for each of the 16 hash bytes. Encoding.Default is
    ''' the machine's ANSI code page, so non-ASCII text can hash differently on another machine.
    ''' </summary>
    Public Shared Function getMd5Hash(Input As String) As String

        ' Create a new instance of the MD5CryptoServiceProvider object.
        Dim md5Hasher As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()

        ' Convert the input string to a byte array and compute the hash.
        Dim data As Byte() = md5Hasher.ComputeHash(System.Text.Encoding.Default.GetBytes(Input))

        ' Create a new Stringbuilder to collect the bytes
        ' and create a string.
        Dim sBuilder As New System.Text.StringBuilder()

        ' Loop through each byte of the hashed data 
        ' and format each one as a hexadecimal string.
        Dim i As Integer
        For i = 0 To data.Length - 1
            ' "x2" pads every byte to two digits, so 10 becomes "0a".
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Return the hexadecimal string.
        Return sBuilder.ToString()

    End Function

    Public Shared Function verifyMd5Hash(input As String, hash As String) As Boolean
        ' Hash the input. 
        Dim hashOfInput As String = getMd5Hash(input)

        ' Create a StringComparer an compare the hashes.
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

        ' The comparison ignores case, so an uppercase stored hash still matches.
        If 0 = comparer.Compare(hashOfInput, hash) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
End Namespace
