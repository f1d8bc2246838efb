Imports System.Runtime.InteropServices
Imports System.Security.Cryptography



Public Class clsNorvivexRSA
    Protected m_Provider As RSACryptoServiceProvider
    Protected m_param As CspParameters
    Protected m_Mgr As RSA
    ''' <summary>
    ''' The full key XML, including private components. It is used for every decryption and is
    ''' loaded by the constructor.
    ''' </summary>
    Protected Const sDecode = "<RSAKeyValue> " & _
    "<Modulus>x44oR5ivcDHajpphktq+l+y4e9ZaHQdu0ORRg5Syu6i94PPXHG19+dntl3qY9KDyab35eHSvTJZI4U42yYpNumH3Gl7Pg0oi6i54+DccgaD3DI3CSAK5iCI/97X0n6AXLkyMhjcuSXtTC+SpGD9oZWiWB7riL4721O6GXqL7sK8=</Modulus>  " & _
    "<Exponent>AQAB</Exponent>  " & _
    "<P>YOUR_RSA_P</P>" & _
    "<Q>YOUR_RSA_Q</Q>" & _
    "<DP>YOUR_RSA_DP</DP>" & _
    "<DQ>YOUR_RSA_DQ</DQ>" & _
    "<InverseQ>YOUR_RSA_INVERSEQ</InverseQ>" & _
    "<D>YOUR_RSA_D</D>" & _
    "</RSAKeyValue>"
    ''' <summary>
    ''' Holds only the modulus and exponent, for encryption.
    ''' </summary>
    Protected Const sEncode = "<RSAKeyValue> " & _
    "<Modulus>x44oR5ivcDHajpphktq+l+y4e9ZaHQdu0ORRg5Syu6i94PPXHG19+dntl3qY9KDyab35eHSvTJZI4U42yYpNumH3Gl7Pg0oi6i54+DccgaD3DI3CSAK5iCI/97X0n6AXLkyMhjcuSXtTC+SpGD9oZWiWB7riL4721O6GXqL7sK8=</Modulus>  " & _
    "<Exponent>AQAB</Exponent>  </RSAKeyValue> "
    ''' <summary>
    ''' EnCode(String) derives its block sizes from this value. 1024 / 8 gives a 128-byte RSA block,
    ''' and subtracting 42 bytes of OAEP overhead leaves 86 plaintext bytes per block.
    ''' </summary>
    Protected Const KeySize As Integer = 1024

    ''' <summary>
    ''' The byte overloads use PKCS#1 v1.5 padding (fOAEP False) on a single block. On failure bDes
    ''' keeps its previous value.
    ''' </summary>
    Public Function DeCode(ByVal bSource() As Byte, ByRef bDes() As Byte) As Boolean
        Try
            Dim sxml As String
            sxml = sDecode
            m_Provider.FromXmlString(sxml)
            bDes = m_Provider.Decrypt(bSource, False)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only CryptographicException becomes False here. Other exceptions, such as m_Provider being
    ''' Nothing, reach the caller, whereas DeCode catches everything.
    ''' </summary>
    Public Function EnCode(ByVal bSource() As Byte, ByRef bDes() As Byte) As Boolean
        Try
            m_Provider.FromXmlString(sEncode)
            bDes = m_Provider.Encrypt(bSource, False)
            Return True
        Catch ex As CryptographicException
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Constructor failures are swallowed, which can leave m_Provider as Nothing.
    ''' </summary>
    Sub New()
        Try
            Me.m_Provider = New RSACryptoServiceProvider
            m_Provider.FromXmlString(sDecode)
        Catch ex As Exception

        End Try
    End Sub

    Public Function DeCode(ByVal sSource As String, ByRef sDes As String) As Boolean
        Try
            Dim bSource() As Byte = System.Text.Encoding.GetEncoding(1256).GetBytes(sSource)
            Dim sxml As String
            sxml = sDecode
            m_Provider.FromXmlString(sxml)
            ' A 128-byte ciphertext block encodes to 172 Base64 characters (43 × 4), so text from
            ' EnCode(String) is split into fixed 172-character chunks.
            Dim nMaxByte As Integer = 172
            ' The count comes from the code page 1256 byte length, which equals the character
            ' count for Base64 text. For example, 344 characters give 2 chunks.
            Dim nloop As Integer = CInt(bSource.Length / nMaxByte)
            Dim nPos As Integer = 0
            Dim nCurLenght As Integer = 0
            Dim al As New ArrayList()
            For i As Integer = 0 To nloop - 1
                nCurLenght = nMaxByte
                nPos = nMaxByte * i
                nCurLenght = Math.Min(nCurLenght, sSource.Length - nPos)
                Dim bByte() As Byte = Convert.FromBase64String(sSource.Substring(nPos, nCurLenght))
                ' Reversing the bytes undoes the Array.Reverse in EnCode before OAEP decryption.
                Array.Reverse(bByte)
                al.AddRange(m_Provider.Decrypt(bByte, True))
            Next
            sDes = System.Text.Encoding.GetEncoding(1256).GetString(CType(al.ToArray(GetType(Byte)), Byte()))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function EnCode(ByVal sSource As String, ByRef sDes As String) As Boolean
        Try
            Dim bSource() As Byte = System.Text.Encoding.GetEncoding(1256).GetBytes(sSource)
            m_Provider.FromXmlString(sEncode)
            Dim nMaxByte As Integer = CInt(KeySize / 8)
            Dim nLength As Integer = nMaxByte - 42
            Dim nLen As Integer = bSource.Length
            ' CInt rounds, so nCount may fall short of or equal the needed count. The loop runs to
            ' nCount and exits once no bytes remain. For example, 200 bytes gives 2.33, which
            ' rounds to 2, and the blocks are 86, 86 and 28. 172 bytes gives 2, so the third pass
            ' finds 0 bytes and exits.
            Dim nCount As Integer = CInt(nLen / nLength)
            Dim sb As New Text.StringBuilder
            For i As Integer = 0 To nCount
                Dim nMinLength As Integer = CInt(IIf(nLen - nLength * i > nLength, nLength, nLen - nLength * i))
                If nMinLength < 1 Then Exit For
                Dim bByte(nMinLength - 1) As Byte
                Buffer.BlockCopy(bSource, nLength * i, bByte, 0, bByte.Length)

                Dim bEncBytes() As Byte = m_Provider.Encrypt(bByte, True)
                ' Each ciphertext block is reversed before encoding, and DeCode(String) reverses
                ' it back.
                Array.Reverse(bEncBytes)
                ' Every block appends exactly 172 characters, and DeCode(String) relies on that
                ' fixed width to split the text.
                sb.Append(Convert.ToBase64String(bEncBytes))
            Next

            sDes = sb.ToString()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
