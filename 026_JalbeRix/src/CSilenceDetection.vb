Imports System.IO
Imports System.Math
Imports System.Collections

Public Class CSilenceDetection

#Region "Constructor"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Samples per window. At the default of 1600 a window is 3200 bytes, so a 16000-byte second
    ''' splits into 5 windows, which matches the 8000 / m_nWinSize used in DeleteSilenceSec.
    ''' </summary>
    Private m_nWinSize As Int32 = 1600

    Public Sub SetWinSize(ByVal nWinSize As Integer)
        m_nWinSize = nWinSize
    End Sub

#End Region

    ''' <summary>
    ''' Returns 1 when the file is missing, 100 when every whole second is silent (the file is left
    ''' unchanged) and 0 otherwise. nBeginSec and nEndSec count the silent seconds at each end; when
    ''' either is non-zero the file is rewritten without them.
    ''' </summary>
    Function DetectSilenceInFile(ByVal strPcm As String, ByRef nBeginSec As Integer, ByRef nEndSec As Integer, ByVal bDeleteSilencePart As Boolean, ByRef bHasSilenceas As Boolean, ByRef nNewDuration As Integer) As Integer

        Try
            If Not My.Computer.FileSystem.FileExists(strPcm) Then Return 1
        Catch ex As Exception
            Return 1
        End Try

        Dim fInfo As New FileInfo(strPcm)
        Dim FStream As FileStream = fInfo.OpenRead

        Dim nFileLength As Integer = FStream.Length
        FStream.Close()
        Dim nNumberOfByte As Int32
        Dim nNumberOfSec As Int32
        Dim nNumberOfWindow As Int32
        ' The code treats 16000 bytes as one second. A 40000-byte file gives 2500, then 2 seconds,
        ' and its trailing 8000 bytes are never tested.
        nNumberOfByte = Floor(nFileLength / 16)
        nNumberOfSec = Floor(nNumberOfByte / 1000)
        nNumberOfWindow = nFileLength / 2 / m_nWinSize

        Dim bContinueLookDown As Boolean = True
        bHasSilenceas = False
        nBeginSec = 0
        nEndSec = 0
        Dim IntegerArray As New Collections.ArrayList
        Dim AvgArray As New Collections.ArrayList
        Dim nSec As Integer
        For nSec = 0 To nNumberOfSec - 1

            'first clear the arraylist for a new usage
            IntegerArray.Clear()
            AvgArray.Clear()

            'read current second to IntArray
            IntegerArray = ReadASec(nSec, strPcm)

            'calculate the avgs in all 1000 win and put to a arraylist called AvgArray
            AvgArray = CalculateAvgOfAll(IntegerArray)

            If IsSilence(AvgArray) = True Then
                nBeginSec = nBeginSec + 1
                bHasSilenceas = True
            Else
                bContinueLookDown = False
                Exit For

            End If

        Next nSec

        If bContinueLookDown = False Then
            ' Runs only when a non-silent second was found, and stops at second 1, so the trailing
            ' count never reaches into the leading run. With seconds S N N S S, nBeginSec is 1 and
            ' nEndSec is 2.
            For nSec = (nNumberOfSec - 1) To 1 Step -1

                'first clear the arraylist for a new usage
                IntegerArray.Clear()
                AvgArray.Clear()

                'read current second to IntArray
                IntegerArray = ReadASec(nSec, strPcm)

                'calculate the avgs in all 1000 win and put to a arraylist called AvgArray
                AvgArray = CalculateAvgOfAll(IntegerArray)

                If IsSilence(AvgArray) = True Then
                    nEndSec = nEndSec + 1
                    bHasSilenceas = True
                Else
                    Exit For

                End If

            Next nSec
        End If
        ' Also reached when the file has no whole second, since the forward loop then never runs.
        If bContinueLookDown Then

            Return 100
        Else

            If bHasSilenceas Then
                Dim IntegerArray2 As Collections.ArrayList = ReadAllFile(strPcm)
                DeleteSilenceSec(strPcm, IntegerArray2, nBeginSec, nEndSec)
            End If
            Return 0
        End If
    End Function

    Private Function CalculateAvgOfAll(ByVal IntArrayList As ArrayList) As ArrayList
        CalculateAvgOfAll = New Collections.ArrayList
        Dim nCount As Integer
        For nCount = 0 To IntArrayList.Count - 1
            Dim nAvg As Integer
            nAvg = CalculateAvgInEachWin(CType(IntArrayList.Item(nCount), Collections.ArrayList))
            CalculateAvgOfAll.Add(nAvg)
        Next nCount
    End Function

    ''' <summary>
    ''' The loop body adds 10 to nCount, so the samples taken are 0, 11, 22 and so on, 146 of 1600.
    ''' Their mean absolute value is rounded to Integer. An empty window gives 0 / 0; the NaN fails
    ''' the conversion, and 0 is returned.
    ''' </summary>
    Private Function CalculateAvgInEachWin(ByVal WinArrayList As ArrayList) As Integer
        Dim nCount As Integer
        Dim nCountOfSample As Integer = 0
        Dim nAvg As Integer = 0
        Dim nSumAvgOfWin As Integer = 0
        Dim nCountOfSignal As Integer
        nCountOfSignal = WinArrayList.Count
        Try
            For nCount = 0 To nCountOfSignal - 1
                nSumAvgOfWin += Math.Abs(WinArrayList.Item(nCount))
                nCountOfSample += 1
                nCount += 10
            Next nCount
            nAvg = nSumAvgOfWin / nCountOfSample
        Catch ex As Exception

        End Try


        Return nAvg
    End Function

    ''' <summary>
    ''' Reopens the file for each second and reads the 16000 bytes at nSec * 16000. Only whole
    ''' windows are built, so a 1500-sample window gives 5 windows and drops the last 1000 bytes.
    ''' </summary>
    Private Function ReadASec(ByVal nSec As Integer, ByVal strPcm As String) As ArrayList
        ReadASec = New Collections.ArrayList
        Try
            Dim fInFo As New FileInfo(strPcm)
            Dim FStream As FileStream = fInFo.OpenRead

            Dim ByteArray(16000 - 1) As Byte
            FStream.Seek(nSec * 16000, SeekOrigin.Begin)
            Dim nCount As Integer
            nCount = FStream.Read(ByteArray, 0, 16000)
            FStream.Close()

            Dim nCountOfArray As Integer
            nCountOfArray = Floor(16000 / (m_nWinSize * 2))
            Dim i As Integer = 0
            Dim aWinArray As ArrayList

            For i = 0 To nCountOfArray - 1
                aWinArray = ReadFile_Window(ByteArray, i)
                ReadASec.Add(aWinArray)
            Next i
        Catch ex As Exception

        End Try


    End Function
    Private Function ReadAllFile(ByVal strPcmFile As String) As ArrayList
        ReadAllFile = New Collections.ArrayList
        Dim aWinArray As ArrayList
        Try


            Dim fInfo As New FileInfo(strPcmFile)
            Dim fStream As FileStream = fInfo.OpenRead



            Dim nFileLength As Integer = fStream.Length
            ' The bound is an upper index, so the array holds nFileLength + 1 bytes, of which
            ' nCount are read.
            Dim ByteArray(nFileLength) As Byte
            Dim nCount As Integer
            nCount = fStream.Read(ByteArray, 0, nFileLength)
            fStream.Close()

            Dim nCountOfWin As Integer
            nCountOfWin = Floor(nCount / (m_nWinSize * 2))

            ' With 3200-byte windows, a 40000-byte file gives Floor(12.5) = 12 whole windows,
            ' reduced here to 11, which cover bytes 0 to 35199.
            nCountOfWin = nCountOfWin - 1

            Dim i As Integer = 0

            For i = 0 To (nCountOfWin - 1)
                aWinArray = ReadFile_Window(ByteArray, i)
                ReadAllFile.Add(aWinArray)
            Next i
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Turns window nWindow into 16-bit samples stored as Integer, two bytes each, in
    ''' BitConverter's byte order. With 1600 samples, window 2 covers bytes 6400 to 9599. If the
    ''' buffer ends early, the error is caught and the samples read so far are returned.
    ''' </summary>
    Private Function ReadFile_Window(ByVal ByteArray() As Byte, ByVal nWindow As Integer) As ArrayList
        ReadFile_Window = New Collections.ArrayList

        Try
            Dim ByteArrayOfInt(2) As Byte
            Dim nInt As Integer
            Dim nCount As Integer
            Dim StartIndex As Integer = (nWindow * (m_nWinSize * 2))
            Dim EndIndex As Integer = ((nWindow * (m_nWinSize * 2)) + (m_nWinSize * 2) - 1)
            nCount = StartIndex
            While nCount <= EndIndex
                ByteArrayOfInt(0) = ByteArray(nCount)
                nCount = nCount + 1
                ByteArrayOfInt(1) = ByteArray(nCount)
                nInt = BitConverter.ToInt16(ByteArrayOfInt, 0)
                ReadFile_Window.Add(nInt)
                nCount = nCount + 1
            End While
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' A second is silent when the spread of its window averages is below 5 and their mean is below
    ''' 65. Averages 60, 62, 58, 61 and 59 give a mean of 60 and a spread of sqrt(10 / 5) ≈ 1.41, so
    ''' that second counts as silent.
    ''' </summary>
    Private Function IsSilence(ByVal AvgArrayList As ArrayList) As Boolean
        Dim dVar As Double
        Dim dAvg As Double
        dVar = CalculateVarians(AvgArrayList, dAvg)
        If dVar < 5 And dAvg < 65 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Despite the name, this returns the square root of the population variance and passes the
    ''' mean out through dAvg. An empty list makes both NaN, and NaN comparisons in IsSilence are
    ''' False, so such a second counts as not silent.
    ''' </summary>
    Private Function CalculateVarians(ByVal AvgArrayList As ArrayList, ByRef dAvg As Double) As Double
        Dim nCountOfWindow As Integer
        Dim nCount As Integer
        Dim nSum As Integer = 0
        nCountOfWindow = AvgArrayList.Count
        For nCount = 0 To nCountOfWindow - 1
            nSum += AvgArrayList.Item(nCount)
        Next nCount

        dAvg = nSum / nCountOfWindow
        Dim dSum As Double = 0
        For nCount = 0 To nCountOfWindow - 1
            dSum += ((AvgArrayList.Item(nCount) - dAvg) * (AvgArrayList.Item(nCount) - dAvg))
        Next nCount
        Dim dVar As Double
        dVar = Sqrt(dSum / nCountOfWindow)
        Return dVar
    End Function
    ''' <summary>
    ''' Removes 8000 / m_nWinSize windows per silent second, from the front for nBSec and at nEIndex
    ''' for nESec. It then flattens the remaining samples back into bytes and replaces the file with
    ''' them.
    ''' </summary>
    Private Sub DeleteSilenceSec(ByVal strPcm As String, ByVal IntArrayList As ArrayList, ByVal nBSec As Integer, ByVal nESec As Integer)
        Dim i As Integer = 0
        If Not (nBSec = 0) Then
            While i < nBSec * (8000 / m_nWinSize)
                IntArrayList.RemoveAt(0)
                i = i + 1
            End While
        End If
        i = 0
        If Not (nESec = 0) Then
            ' The trailing silent seconds end at the last whole second of the file, so the windows
            ' of a partial second after them are kept. ReadAllFile leaves out the file's last
            ' window, so when no whole window follows those seconds the removal starts one window
            ' earlier, in the second before them.
            Dim nEIndex As Integer = Min((Floor(New FileInfo(strPcm).Length / 16000) - nBSec - nESec) * (8000 / m_nWinSize), IntArrayList.Count - nESec * (8000 / m_nWinSize))
            ' With 1600-sample windows, a 40000-byte file gives 11 windows. For nBSec 0 and nESec
            ' 1, nEIndex = Min(1 * 5, 11 - 5) = 5, so windows 5 to 9 are removed and window 10 is
            ' kept. A 32000-byte file gives 9 windows, and nEIndex = Min(5, 4) = 4.
            While i < nESec * (8000 / m_nWinSize)
                IntArrayList.RemoveAt(nEIndex)
                i = i + 1
            End While
        End If
        Dim lstByte As New ArrayList

        For j As Integer = 0 To IntArrayList.Count - 1
            Dim lstInt As ArrayList = CType(IntArrayList.Item(j), ArrayList)
            For k As Integer = 0 To lstInt.Count - 1
                Dim nItem As Short = CType(lstInt.Item(k), Short)
                Dim arrBytes As Byte() = BitConverter.GetBytes(nItem)
                lstByte.Add(arrBytes(0))
                lstByte.Add(arrBytes(1))
            Next
        Next

        Dim nByteCount As Integer = lstByte.Count
        Dim BytesArray(nByteCount) As Byte
        Dim nIndex As Integer

        For nIndex = 0 To nByteCount - 1
            BytesArray(nIndex) = CType(lstByte.Item(nIndex), Byte)
        Next
        ' Deleting first means OpenWrite starts from an empty file, so no old bytes remain past
        ' the shorter new length.
        My.Computer.FileSystem.DeleteFile(strPcm)
        Dim fInfo As New FileInfo(strPcm)
        Dim FStream As FileStream = fInfo.OpenWrite
        ' After its loop nIndex equals nByteCount, so exactly the collected bytes are written and
        ' the extra element of BytesArray is not.
        FStream.Write(BytesArray, 0, nIndex)
        FStream.Close()

    End Sub
   
End Class
