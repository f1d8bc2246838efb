Imports System.IO

''' <summary>
''' Keeps every line received from the exchange in RecData\RecData_yyyyMMdd.txt beside the
''' executable, one file a day, each line after its receive time.
''' </summary>
Public Class clsRecData
    Private ReadOnly m_lock As New Object
    Private m_strDirectory As String
    Private m_bClosed As Boolean = False

    Public Sub New()
        m_strDirectory = g_strTarget & "RecData\"
        Directory.CreateDirectory(m_strDirectory)
    End Sub

    Public Sub Add(ByVal strLine As String)
        SyncLock m_lock
            If m_bClosed Then Exit Sub
            File.AppendAllText(m_strDirectory & "RecData_" & Now.ToString("yyyyMMdd") & ".txt",
                               Now.ToString("yyyy/MM/dd HH:mm:ss") & " " & strLine & vbCrLf, System.Text.Encoding.GetEncoding(1256))
        End SyncLock
    End Sub

    Public Sub Close()
        SyncLock m_lock
            m_bClosed = True
        End SyncLock
    End Sub
End Class
