Imports System.Security.Cryptography
Imports System.Text

Public Class clsHSA

    Private Shared m_HashedKey() As Byte = System.Text.Encoding.GetEncoding(1256).GetBytes("NorvivexCompany")
    ''' <summary>
    ''' A shared HMAC-SHA1 instance keyed with the code page 1256 bytes above. Only EnterHash uses
    ''' it.
    ''' </summary>
    Private Shared m_cr As HMACSHA1 = New HMACSHA1(m_HashedKey)

    ''' <summary>
    ''' The HMAC digest bytes are decoded as code page 1256 text, and then every |, ~ and ' is
    ''' removed. Because of this the result length varies. The ByRef argument is also replaced with
    ''' the result.
    ''' </summary>
    Public Shared Function EnterHash(ByRef s As String) As String
        Dim ss() As Byte = m_cr.ComputeHash(System.Text.Encoding.GetEncoding(1256).GetBytes(s))
        s = System.Text.Encoding.GetEncoding(1256).GetString(ss)
        s = s.Replace("|", "")
        s = s.Replace("~", "")
        s = s.Replace("'", "")
        Return s

    End Function

    Public Shared Function ComputeHash(ByVal plainText As String, ByVal hashAlgorithm As String, ByVal saltBytes() As Byte) As String

        If saltBytes Is Nothing Then
            Dim minSaltSize As Int32 = 4
            Dim maxSaltSize As Int32 = 8
            Dim r As New Random
            ' Random.Next excludes its upper bound, so the salt is 4 to 7 bytes long.
            Dim saltSize As Int32 = r.Next(minSaltSize, maxSaltSize)
            saltBytes = New Byte(saltSize - 1) {}
            Dim rng As New RNGCryptoServiceProvider
            rng.GetNonZeroBytes(saltBytes)
        End If

        ' The plain text is uppercased before hashing, so hashes ignore letter case.
        Dim plainTextBytes() As Byte = Encoding.UTF8.GetBytes(plainText.ToUpper)
        Dim PlainTextWithSaltBytes(plainTextBytes.Length + saltBytes.Length - 1) As Byte

        Dim i As Int32
        For i = 0 To plainTextBytes.Length - 1
            PlainTextWithSaltBytes(i) = plainTextBytes(i)
        Next i
        For i = 0 To saltBytes.Length - 1
            PlainTextWithSaltBytes(plainTextBytes.Length + i) = saltBytes(i)
        Next i
        Dim hash As HashAlgorithm
        If hashAlgorithm Is Nothing Then hashAlgorithm = ""
        Select Case hashAlgorithm.ToUpper
            Case "SHA1"
                hash = New SHA1Managed
            Case "SHA256"
                hash = New SHA256Managed
            Case "SHA384"
                hash = New SHA384Managed
            Case "SHA512"
                hash = New SHA512Managed
            Case Else
                ' A Nothing or unrecognized algorithm name falls back to MD5, whose 16-byte digest
                ' matches the 128-bit default in VerifyHash.
                hash = New MD5CryptoServiceProvider
        End Select

        Dim hashBytes() As Byte = hash.ComputeHash(PlainTextWithSaltBytes)
        Dim HashValueBytes((hashBytes.Length + saltBytes.Length) - 1) As Byte
        For i = 0 To hashBytes.Length - 1
            HashValueBytes(i) = hashBytes(i)
        Next
        For i = 0 To saltBytes.Length - 1
            HashValueBytes(hashBytes.Length + i) = saltBytes(i)
        Next
        ' The result is the digest followed by the salt, in Base64. For example, SHA256 with a
        ' 4-byte salt gives 36 bytes, which is 48 characters.
        Dim hashValue As String = Convert.ToBase64String(HashValueBytes)
        Return hashValue

    End Function
    ''' <summary>
    ''' Recovers the salt stored after the digest and rehashes plainText with it. The check succeeds
    ''' only when the algorithm name maps to the same digest size that was used when hashing.
    ''' </summary>
    Public Shared Function VerifyHash(ByVal plainText As String, ByVal hashAlgorithm As String, ByVal hashValue As String) As Boolean

        Dim HashValueBytes() As Byte = Convert.FromBase64String(hashValue)
        If hashAlgorithm Is Nothing Then hashAlgorithm = ""
        Dim hashSizeInBits As Int32
        Select Case hashAlgorithm.ToUpper
            Case "SHA1"
                hashSizeInBits = 160
            Case "SHA256"
                hashSizeInBits = 256
            Case "SHA384"
                hashSizeInBits = 384
            Case "SHA512"
                hashSizeInBits = 512
            Case Else
                hashSizeInBits = 128
        End Select
        Dim hashSizeBytes As Int32 = CInt(hashSizeInBits / 8)
        ' When the value is exactly the digest size, oldHashBytes is an empty array rather than
        ' Nothing. ComputeHash then hashes with an empty salt instead of generating a new one.
        If (HashValueBytes.Length < hashSizeBytes) Then Return False
        Dim oldHashBytes(HashValueBytes.Length - hashSizeBytes - 1) As Byte
        Dim i As Int32
        For i = 0 To oldHashBytes.Length - 1
            oldHashBytes(i) = HashValueBytes(hashSizeBytes + i)
        Next
        Dim newHash As String = ComputeHash(plainText, hashAlgorithm, oldHashBytes)
        ' This is an ordinal comparison of the Base64 strings.
        Return (hashValue = newHash)
    End Function

End Class
