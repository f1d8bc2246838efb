' Looks up an OfflineFax row by FaxId and copies its page number and description into this object,
' returning it, or Nothing when there is no row, no connection or an error.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports NorvivexSecurityManager

Public Class clsFax
    
    Public nPageNo As Integer = 0
    Public sDescription As String = ""
    Public sTiffName As String = ""
    Private m_con As SqlConnection
    ''' <summary>
    ''' The connection helper is created with the object, and m_con is passed back into it on each
    ''' call.
    ''' </summary>
    Private m_cs As clsSQLConnection = New clsSQLConnection

    Public Function GetFaxInfo(ByVal sFaxId As String) As clsFax
        Try
            m_con = m_cs.SimpleConnectToDB(m_con)
            If m_con Is Nothing Then
                Return Nothing
            End If

            Dim cmd As New SqlCommand("Select * From OfflineFax Where FaxId = @FaxId", m_con)
            cmd.Parameters.AddWithValue("@FaxId", sFaxId)
            Dim dr As SqlDataReader = Nothing
            Try
                ' CloseConnection ties the connection's lifetime to the reader, so closing dr also
                ' closes m_con.
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                If dr.HasRows Then
                    dr.Read()
                    Me.nPageNo = CType(dr.Item("PageNo"), Integer)
                    Me.sDescription = CType(dr.Item("Description"), String)
                    dr.Close()
                Else
                    ' No matching row; the Finally block still runs and closes the open reader,
                    ' and with it the connection.
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            Finally
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then
                    dr.Close()
                ElseIf dr Is Nothing AndAlso Not m_con Is Nothing Then
                    m_con.Close()
                End If
            End Try
            Return Me
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


End Class
