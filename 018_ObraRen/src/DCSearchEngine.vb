' The DC (signalling channel) decoder that clsChannelClient.ch16 and the DC view use (016 uses the
' same classes from here). A signalling stream carries frames of one byte per channel; CDC2 frames
' start with a 255 sync byte, CDC3 frames have none. The decoders find where the frames start,
' spread the channel bytes (mu-law codes) into the sample array frame by frame, and return that
' start offset.
Namespace Global.DCSearchEngine

    Public Enum TCompileResult
        CR_OK = 0
        notFound = 1
    End Enum

    Public Class CDC
        ''' <summary>mu-law code to linear value, in 1/16 steps of the 16-bit scale (so that * 16
        ''' gives the 16-bit sample).</summary>
        Public Shared ReadOnly g_pMulawToLinearTable As Short() = BuildMulawTable()

        Private Shared Function BuildMulawTable() As Short()
            Dim t(255) As Short
            For i As Integer = 0 To 255
                Dim u As Integer = (Not i) And &HFF
                Dim sign As Integer = u And &H80
                Dim exponent As Integer = (u >> 4) And 7
                Dim mantissa As Integer = u And &HF
                Dim sample As Integer = (((mantissa << 3) + &H84) << exponent) - &H84
                If sign <> 0 Then sample = -sample
                t(i) = CShort(sample \ 16)
            Next
            Return t
        End Function

        Public nChannelsCount As Byte

        ''' <summary>Copies the channel bytes of the whole frames from nStart on into arS, frame
        ''' after frame (channel c of frame k at k * nChannelsCount + c).</summary>
        Protected Sub Spread(ByVal ar() As Byte, ByVal nLength As Integer, ByVal nStart As Integer, ByVal nHeader As Integer, ByRef arS() As Short)
            Dim nFrame As Integer = nChannelsCount + nHeader
            Dim k As Integer = 0
            Dim p As Integer = nStart
            While p + nFrame <= nLength AndAlso (k + 1) * nChannelsCount <= arS.Length
                For c As Integer = 0 To nChannelsCount - 1
                    arS(k * nChannelsCount + c) = ar(p + nHeader + c)
                Next
                k += 1
                p += nFrame
            End While
        End Sub
    End Class

    ''' <summary>Frames of a 255 sync byte followed by nChannelsCount channel bytes.</summary>
    Public Class CDC2
        Inherits CDC

        Private m_nFrame As Integer = 1

        Public Sub initalize()
            m_nFrame = nChannelsCount + 1
        End Sub

        ''' <summary>Finds the first offset from which consecutive frames start with 255 (two, or the
        ''' one whole frame there is), fills arS from those frames and returns the offset (res
        ''' CR_OK); with no such offset res is notFound and 0 is returned.</summary>
        Public Function CompileData255(ByVal ar() As Byte, ByVal nLength As Integer, ByRef res As TCompileResult, ByRef arS() As Short) As Integer
            res = TCompileResult.notFound
            If ar Is Nothing OrElse nChannelsCount = 0 Then Return 0
            nLength = Math.Min(nLength, ar.Length)
            Dim nWhole As Integer = nLength \ m_nFrame
            For nStart As Integer = 0 To Math.Min(m_nFrame, nLength) - 1
                ' the frames in a row from nStart that start with the sync byte
                Dim nFrames As Integer = 0
                While nStart + (nFrames + 1) * m_nFrame <= nLength AndAlso ar(nStart + nFrames * m_nFrame) = 255
                    nFrames += 1
                End While
                If nFrames > 0 AndAlso nFrames >= Math.Min(2, nWhole) Then
                    Spread(ar, nStart + nFrames * m_nFrame, nStart, 1, arS)
                    res = TCompileResult.CR_OK
                    Return nStart
                End If
            Next
            Return 0
        End Function
    End Class

    ''' <summary>Frames of nChannelsCount channel bytes without a sync byte.</summary>
    Public Class CDC3
        Inherits CDC

        Public Sub InitializeEngine()
        End Sub

        Public Function CompileData(ByVal ar() As Byte, ByVal nLength As Integer, ByRef res As TCompileResult, ByRef arS() As Short) As Integer
            res = TCompileResult.notFound
            If ar Is Nothing OrElse nChannelsCount = 0 Then Return 0
            Spread(ar, Math.Min(nLength, ar.Length), 0, 0, arS)
            res = TCompileResult.CR_OK
            Return 0
        End Function
    End Class

End Namespace
