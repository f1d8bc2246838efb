Option Compare Text
Imports System.Security.Cryptography
Imports System.Text

Public Class clsHSA
    Private Shared m_HashedKey As Byte() = Encoding.GetEncoding(1256).GetBytes("HMAC_KEY_PLACEHOLDER")
    Private Shared m_cr As New System.Security.Cryptography.HMACSHA1(m_HashedKey)

    Public Shared Function EnterHash(ByRef s As String) As String
        Dim bs() As Byte
        bs = m_cr.ComputeHash(Encoding.GetEncoding(1256).GetBytes(s))
        s = Encoding.GetEncoding(1256).GetString(bs)
        s = s.Replace("|", "")
        s = s.Replace("~", "")
        s = s.Replace("'", "")
        EnterHash = s
    End Function

    Public Shared Function ComputeHash(plainText As String,
                                       hashAlgorithm As String,
                                       saltBytes As Byte()) As String

        Dim i As Integer
        ' If salt is not specified, generate it on the fly.
        If (saltBytes Is Nothing) Then
            Dim minSaltSize As Integer = 4
            Dim maxSaltSize As Integer = 8
            Dim rs As New Random
            Dim saltSize As Integer = rs.Next(minSaltSize, maxSaltSize)
            saltBytes = New Byte(saltSize - 1) {}
            Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider()
            rng.GetNonZeroBytes(saltBytes)
        End If
        ' Convert plain text into a byte array.
        Dim plainTextBytes As Byte() = Encoding.UTF8.GetBytes(plainText.ToUpper)
        ' Allocate array, which will hold plain text and salt.
        Dim plainTextWithSaltBytes As Byte() = New Byte(plainTextBytes.Length + saltBytes.Length - 1) {}
        ' Copy plain text bytes into resulting array.
        For i = 0 To plainTextBytes.Length - 1
            plainTextWithSaltBytes(i) = plainTextBytes(i)
        Next
        ' Append salt bytes to the resulting array.
        For i = 0 To saltBytes.Length - 1
            plainTextWithSaltBytes(plainTextBytes.Length + i) = saltBytes(i)
        Next
        Dim hash As System.Security.Cryptography.HashAlgorithm
        ' Initialize appropriate hashing algorithm class.
        If hashAlgorithm Is Nothing Then
            hashAlgorithm = ""
        End If
        Dim ha As String = hashAlgorithm.ToUpper
        If ha = "SHA1" Then
            hash = New SHA1Managed()
        ElseIf ha = "SHA256" Then
            hash = New SHA256Managed()
        ElseIf ha = "SHA384" Then
            hash = New SHA384Managed()
        ElseIf ha = "SHA512" Then
            hash = New SHA512Managed()
        Else
            hash = New MD5CryptoServiceProvider
        End If
        ' Compute hash value of our plain text with appended salt.
        Dim hashBytes As Byte() = hash.ComputeHash(plainTextWithSaltBytes)
        ' Create array which will hold hash and original salt bytes.
        Dim hashWithSaltBytes As Byte() = New Byte(hashBytes.Length + saltBytes.Length - 1) {}
        ' Copy hash bytes into resulting array.
        For i = 0 To hashBytes.Length - 1
            hashWithSaltBytes(i) = hashBytes(i)
        Next
        ' Append salt bytes to the result.
        For i = 0 To saltBytes.Length - 1
            hashWithSaltBytes(hashBytes.Length + i) = saltBytes(i)

        Next
        ' Convert result into a base64-encoded string.
        Dim hashValue As String = Convert.ToBase64String(hashWithSaltBytes)
        ' Return the result.
        Return hashValue
    End Function
    Public Shared Function VerifyHash(plainText As String,
                                      hashAlgorithm As String,
                                      hashValue As String) As Boolean
        ' Convert base64-encoded hash value into a byte array.
        Dim hashWithSaltBytes As Byte() = Convert.FromBase64String(hashValue)

        Dim hashSizeInBits As Integer
        Dim hashSizeInBytes As Integer
        Dim i As Integer
        ' Make sure that hashAlgorithm name is specified.
        If hashAlgorithm Is Nothing Then
            hashAlgorithm = ""
        End If
        Dim ha As String = hashAlgorithm.ToUpper
        If ha = "SHA1" Then
            hashSizeInBits = 160
        ElseIf ha = "SHA256" Then
            hashSizeInBits = 256
        ElseIf ha = "SHA384" Then
            hashSizeInBits = 384
        ElseIf ha = "SHA512" Then
            hashSizeInBits = 512
        Else
            hashSizeInBits = 128
        End If
        ' Convert size of hash from bits to bytes.
        hashSizeInBytes = hashSizeInBits / 8
        ' Make sure that the specified hash value is long enough.
        If (hashWithSaltBytes.Length < hashSizeInBytes) Then
            Return False
        End If
        ' Allocate array to hold original salt bytes retrieved from hash.
        Dim saltBytes As Byte() = New Byte(hashWithSaltBytes.Length - hashSizeInBytes - 1) {}
        ' Copy salt from the end of the hash to the new array.
        For i = 0 To saltBytes.Length - 1
            saltBytes(i) = hashWithSaltBytes(hashSizeInBytes + i)
        Next
        ' Compute a new hash string.
        Dim expectedHashString As String =
                    ComputeHash(plainText, hashAlgorithm, saltBytes)
        ' If the computed hash matches the specified hash,
        ' the plain text value must be correct.
        Return (hashValue = expectedHashString)
    End Function

End Class
