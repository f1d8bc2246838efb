Imports System.IO
Imports System.Text

''' <summary>
''' Writes a call file as the recorders do: an 8 kHz A-law wave with the 58-byte header (fmt of 18
''' bytes, fact, data) whose data starts with the recorder's text block, then the audio. With two
''' channels the samples are taken as interleaved left and right.
''' </summary>
Public Module RecorderWave
    Public Function Tone(ByVal seconds As Double, ByVal amp As Double, ByVal ParamArray freqs() As Double) As Double()
        Dim n As Integer = CInt(seconds * 8000)
        Dim s(n - 1) As Double
        For i As Integer = 0 To n - 1
            For Each f As Double In freqs
                s(i) += amp * Math.Sin(2 * Math.PI * f * i / 8000)
            Next
        Next
        Return s
    End Function

    Public Function Dtmf(ByVal digits As String) As Double()
        Dim rows() As Double = {697, 770, 852, 941}
        Dim cols() As Double = {1209, 1336, 1477, 1633}
        Dim keys As String = "123A456B789C*0#D"
        Dim all As New List(Of Double)
        For Each c As Char In digits
            Dim k As Integer = keys.IndexOf(c)
            all.AddRange(Tone(0.12, 0.3, rows(k \ 4), cols(k Mod 4)))
            all.AddRange(Tone(0.12, 0))
        Next
        Return all.ToArray()
    End Function

    Public Sub Write(ByVal path As String, ByVal text As String, ByVal samples() As Double, Optional ByVal channels As Short = 1)
        Dim block(999) As Byte
        For i As Integer = 0 To block.Length - 1
            block(i) = &HD5
        Next
        Dim t() As Byte = Encoding.ASCII.GetBytes(text)
        Array.Copy(t, block, Math.Min(t.Length, block.Length))
        Dim audio(samples.Length - 1) As Byte
        For i As Integer = 0 To samples.Length - 1
            audio(i) = ALaw(CShort(Math.Max(-32768, Math.Min(32767, samples(i) * 32767))))
        Next
        Dim dataSize As Integer = block.Length + audio.Length
        Using w As New BinaryWriter(File.Create(path))
            w.Write(Encoding.ASCII.GetBytes("RIFF")) : w.Write(50 + dataSize)
            w.Write(Encoding.ASCII.GetBytes("WAVEfmt ")) : w.Write(18)
            w.Write(CShort(6)) : w.Write(channels) : w.Write(8000) : w.Write(8000 * channels)
            w.Write(channels) : w.Write(CShort(8)) : w.Write(CShort(0))
            w.Write(Encoding.ASCII.GetBytes("fact")) : w.Write(4) : w.Write(dataSize)
            w.Write(Encoding.ASCII.GetBytes("data")) : w.Write(dataSize)
            w.Write(block) : w.Write(audio)
        End Using
    End Sub

    Private Function ALaw(ByVal pcm As Short) As Byte
        Dim sign As Integer = If(pcm >= 0, &H80, 0)
        Dim v As Integer = Math.Abs(CInt(pcm))
        If v > 32635 Then v = 32635
        Dim r As Integer
        If v >= 256 Then
            Dim exp As Integer = 7
            Dim mask As Integer = &H4000
            While (v And mask) = 0 AndAlso exp > 1
                exp -= 1 : mask >>= 1
            End While
            r = (exp << 4) Or ((v >> (exp + 3)) And &HF)
        Else
            r = v >> 4
        End If
        Return CByte((r Or sign) Xor &H55)
    End Function
End Module
