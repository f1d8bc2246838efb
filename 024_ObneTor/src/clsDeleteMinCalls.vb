' Runs two background threads and a settings reader against a database, each getting its
' SqlConnection from a clsSQLConnection helper. The constructor creates both threads without
' starting them, and the Enable setter starts them. A Thread object can run only once, so the
' setter swaps in a new one when the old one has already run. GetMinCall reads DeleteMinCall from
' OfflineGeneralSetting over m_con, and tr_DeletePhysicallyMain also assigns m_con, so both share
' that field.
Imports System.Threading
Imports System.Data.SqlClient



Public Class clsDeleteMinCalls
    Dim m_tr As Thread
    Dim m_trDelete As Thread
    Dim m_con As SqlConnection
    Dim m_con2 As SqlConnection
    Dim m_Upcon As SqlConnection
    Dim m_cnDB As New clsSQLConnection
    Dim m_cnDB2 As New clsSQLConnection
    Public m_nMinCall As Integer
    Dim m_cm As New SqlCommand("")
    ''' <summary>
    ''' Starts True, and only the Enable setter clears it.
    ''' </summary>
    Dim m_bActive As Boolean = True

    ''' <summary>
    ''' Reading reports only whether m_tr is running. Setting True starts each thread that is not
    ''' alive, creating a new Thread first when the previous one has already finished.
    ''' Setting False only sets m_bActive.
    ''' </summary>
    Public Property Enable() As Boolean
        Get
            g_main.m_dbglg.Addlog("Enable: clsDeleteMinCalls")
            Return m_tr.IsAlive
        End Get
        Set(ByVal value As Boolean)
            g_main.m_dbglg.Addlog("Enable: clsDeleteMinCalls")
            If value = True Then
                If Not (m_tr.IsAlive) Then
                    ' ThreadState is a flags value, so the And tests the Unstarted bit alone;
                    ' calling Start on a Thread that has already run throws ThreadStateException,
                    ' so only a never-started thread is reused.
                    If (m_tr.ThreadState And ThreadState.Unstarted) = 0 Then
                        m_tr = New Thread(AddressOf Me.tr_Main)
                    End If
                    m_tr.Start()
                End If
                If Not (m_trDelete.IsAlive) Then
                    If (m_trDelete.ThreadState And ThreadState.Unstarted) = 0 Then
                        m_trDelete = New Thread(AddressOf Me.tr_DeletePhysicallyMain)
                    End If
                    m_trDelete.Start()
                End If
            Else
                m_bActive = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reconnects m_con on every call and leaves the caller's command bound to it. A DBNull value
    ''' gives 0, and with no row ExecuteScalar returns Nothing, which CInt also turns into 0.
    ''' </summary>
    Private Function GetMinCall(ByRef cm As SqlCommand) As Integer
        Dim obj As Object
        g_main.m_dbglg.Addlog("Enable: clsDeleteMinCalls")
        cm.CommandText = " SELECT  DeleteMinCall From   OfflineGeneralSetting"

        m_con = m_cnDB.ConnectToDB(m_con, "NorvivexCo")

        cm.Connection = m_con
        obj = cm.ExecuteScalar
        If IsDBNull(obj) Then
            Return 0
        End If
        Return CInt(obj)
    End Function

    Private Sub tr_Main()
        Dim PhoneBook As clsPhoneBook
        Dim dr As SqlDataReader
        PhoneBook = New clsPhoneBook
        Dim sFind As String
        Dim i, j, k As Integer
        dr = Nothing
        Dim nMinCall As Integer
        ' The connection produced through m_cnDB2 is kept in m_con2, separate from the m_con used
        ' by the other paths.
        m_con2 = m_cnDB2.ConnectToDB(m_con, "NorvivexCo")
    End Sub

    Private Sub tr_DeletePhysicallyMain()
        Dim P As clsPhoneBook
        Dim cm As SqlCommand
        Dim da As SqlDataAdapter
        Dim dr As SqlDataReader
        P = New clsPhoneBook
        dr = Nothing

        ' Writes the same m_con field that GetMinCall assigns, so whichever runs last owns it.
        m_con = m_cnDB.ConnectToDB(m_con, "NorvivexCo")
    End Sub

    Public Sub New()
        Dim cnDB As New clsSQLConnection
        m_tr = New Thread(AddressOf Me.tr_Main)
        m_trDelete = New Thread(AddressOf Me.tr_DeletePhysicallyMain)
    End Sub

End Class
