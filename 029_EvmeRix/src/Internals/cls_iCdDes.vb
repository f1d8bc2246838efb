' Generates the next integer key for a lookup table and stores descriptions, reusing the code of
' any description already stored. IdNo and Save run on the connection passed to the constructor,
' which must already be open. IdNo closes that connection when it finishes, so a later Save needs
' it reopened. GetchDes instead opens its own connection through clsConnectDB and lets the reader
' close it. Failures are logged through the WabManager, and IdNo and Save then return the string
' "Error" in place of a number.
Imports System.Data
Imports System.Data.SqlClient

Namespace Internals
Public Class cls_iCdDes

    Public cn As SqlConnection
    Public main As WabManager
    ''' <summary>
    ''' Holds the last statement built, so the catch in IdNo can log the SQL that failed.
    ''' </summary>
    Dim sSQL As String = ""
    Dim sResult As String
    Dim cmd As SqlCommand
    Dim cnn As New clsConnectDB

    ''' <summary>
    ''' The table name is spliced into the SQL text, so it must name a real table. An empty table
    ''' makes max return NULL, giving 1, and a largest iId of 41 gives 42.
    ''' </summary>
    Public Function IdNo(ByVal tblIMS_Name As String)
        Try
            Dim iNo As Integer
            '********************************************************************************
            'Purpose    :   generate new iId
            'out        :   new iId
            '********************************************************************************
            sSQL = "select max(iId) " & " as M from " & " " & tblIMS_Name
            cmd = New SqlCommand(sSQL, cn)
            Dim Rs As SqlDataReader

            ' An aggregate always yields one row, even for an empty table, so HasRows is true and
            ' the loop body runs once.
            Rs = cmd.ExecuteReader()
            If Rs.HasRows Then
                While Rs.Read()
                    If Rs("M").GetType Is GetType(DBNull) Then
                        iNo = 1
                    Else
                        iNo = Rs("M") + 1
                    End If
                End While

            Else
                iNo = 1
            End If
            Return iNo

        Catch Ex As Exception
            main.Addlog("IdNo" & Ex.Message & " " & sSQL, LogState.Errors)

            Return "Error"

        Finally
            ' Closing here shuts the caller's connection after every call, whether it succeeded or
            ' failed.
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns -1 for descriptions shorter than two characters. If a row with the same chDes
    ''' exists, it returns that row's first column. Otherwise it returns max(iCd)+1 for a new row,
    ''' e.g. 15 when the largest code is 14.
    ''' </summary>
    Public Function Save(ByVal tblIMS_Name As String, ByVal chDes As String)
        '***********************************************************************************
        'Purpose : Save New Design
        'Out     : iCd
        '**********************************************************************************
        Try
            If chDes.Length < 2 Then
                Return -1
            End If
            '// Check if chDes Exist
            sSQL = "select * from " & tblIMS_Name & " where chDes=@chDes"
            cmd = New SqlCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@chDes", chDes)
            Dim Rs As SqlDataReader
            ' Each reader is closed before the next command runs, because without multiple active
            ' result sets a connection can't run a command while a reader is open on it.
            Rs = cmd.ExecuteReader()
            If Rs.HasRows Then
                Rs.Read()
                ' Reads column 0 as Int32, so the table's first column must be an integer holding
                ' the code.
                Dim iCodeOfExistDes As Integer = Rs.GetInt32(0)
                Rs.Close()
                Return iCodeOfExistDes
            End If

            Rs.Close()
            Dim iNo As Integer
            sSQL = "select max(iCd) " & " as M from " & tblIMS_Name
            cmd = New SqlCommand(sSQL, cn)
            Rs = cmd.ExecuteReader()
            If Rs.HasRows Then
                While Rs.Read
                    If Rs("M").GetType Is GetType(DBNull) Then
                        iNo = 1
                    Else
                        iNo = Rs("M") + 1
                    End If
                End While
            Else
                iNo = 1
            End If
            Rs.Close()
            sSQL = "select * from " & tblIMS_Name
            cmd = New SqlCommand(sSQL, cn)
            Dim ad As New SqlDataAdapter
            ad.SelectCommand = cmd
            Dim ds As New DataSet
            ' The whole table is loaded so the adapter has a schema to add the new row to. Update
            ' then sends only that one added row through InsertCommand.
            ad.Fill(ds, tblIMS_Name)
            sSQL = "insert into " + tblIMS_Name + " (iCd,chDes) values (@iCd,@chDes)"
            cmd = New SqlCommand(sSQL, cn)
            ' The parameters hold fixed values rather than column mappings. This works because
            ' exactly one new row is inserted, carrying the same iCd and chDes.
            cmd.Parameters.AddWithValue("@iCd", iNo)
            cmd.Parameters.AddWithValue("@chDes", chDes)
            ad.InsertCommand = cmd
            Dim dr As DataRow
            dr = ds.Tables(0).NewRow
            dr("iCd") = iNo
            dr("chDes") = chDes
            ds.Tables(0).Rows.Add(dr)
            ad.Update(ds, tblIMS_Name)
            Return iNo
        Catch ex As Exception
            main.Addlog(ex.Message & "", LogState.Errors)
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Looks up chDes by code on a fresh connection. A code of -1 returns "" without a query, and
    ''' so does a code with no row or any error.
    ''' </summary>
    Public Function GetchDes(ByVal tblIMS_Name As String, ByVal iCd As Integer) As String
        If iCd = -1 Then Return ""
        Dim cmdGet As New SqlCommand("Select * From " + tblIMS_Name + " where iCd =" + iCd.ToString)
        cmdGet.Connection = cnn.ConnectDB
        Dim dr As SqlDataReader = Nothing

        Try
            ' CloseConnection ties the connection to the reader, so each dr.Close also closes the
            ' connection.
            dr = cmdGet.ExecuteReader(CommandBehavior.CloseConnection)


            If dr.HasRows Then
                dr.Read()
                Dim sReturn As String = dr.Item("chDes")

                dr.Close()

                Return sReturn
            End If
            dr.Close()
        Catch ex As Exception
            main.Addlog(ex.Message, main.LogLevel)

            Try
                If Not dr Is Nothing Then
                    dr.Close()
                Else
                    ' With no reader open, the connection has to be closed directly.
                    cmdGet.Connection.Close()
                End If
            Catch ex2 As Exception
                main.Addlog(ex2.Message, main.LogLevel)
            End Try
        End Try
        Return ""
    End Function
     
    '*****************************************************************
    '* should give the cn as connection object to application      
    '*****************************************************************
    Public Sub New(ByRef conn As SqlConnection, ByRef m As WabManager)
        ' Stores the references only; opening the connection is left to the caller.
        main = m
        cn = conn

    End Sub

End Class
End Namespace
