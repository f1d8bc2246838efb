Option Compare Text

Imports System.Data.SqlClient


Public Class cls_iCdDes

    ''' <summary>
    ''' Shared by every method and overwritten on each call, so it holds only the most recent
    ''' statement; Load's error log reads it to report the SQL that was running.
    ''' </summary>
    Dim sSQL As String = ""
    Dim sResult As String


    ''' <summary>
    ''' The connection, command and transaction are instance fields, so one instance should not run
    ''' two of these methods at once; each method opens its own connection and its Finally block
    ''' closes it.
    ''' </summary>
    Dim cn As SqlConnection
    Dim cmd As SqlCommand
    ''' <summary>
    ''' The transaction object stays on the instance after Commit; the rollback guards test
    ''' tr.Connection because it becomes Nothing once the transaction has completed.
    ''' </summary>
    Dim tr As  SqlTransaction


    ''' <summary>
    ''' Returns the next iId for the given table as max(iId) + 1, or 1 when the table is empty; on
    ''' any failure it returns the string "Error" instead of a number, so callers must check the
    ''' type or value.
    ''' </summary>
    Public Function IdNo(ByVal tblIMS_Name As String)

        Try


            cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            sSQL = "select max(iId)  as M from  " & tblIMS_Name
            cmd = New SqlCommand(sSQL, cn)
            ' CloseConnection makes the connection close when this reader closes; the Finally
            ' check still closes it if the reader was never opened.
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Dim i As Integer
            If dr.HasRows Then
                While dr.Read()
                    ' MAX over an empty table still yields one row holding NULL, so the empty case
                    ' normally arrives here rather than at the outer Else; for example, a table
                    ' whose largest iId is 7 gives 8.
                    If dr("M").GetType() Is GetType(System.DBNull) Then
                        i = 1

                    Else
                        i = dr("M") + 1

                    End If
                End While
            Else
                i = 1

            End If

            Return i
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same as IdNo but reads the iCd column, giving the next description code; Save repeats this
    ''' calculation inside its own logic.
    ''' </summary>
    Public Function CdNo(ByVal tblIMS_Name As String)
        Try


            cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            sSQL = "select max(iCd)  as M from  " & tblIMS_Name

            cmd = New SqlCommand(sSQL, cn)
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            Dim i As Integer
            If dr.HasRows Then
                While dr.Read()
                    If dr("M").GetType() Is GetType(System.DBNull) Then
                        i = 1

                    Else
                        i = dr("M") + 1

                    End If
                End While
            Else
                i = 1

            End If
            Return i
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Runs any caller-supplied query whose result column is aliased M and returns its trimmed
    ''' text; with several rows the last one read wins, and a NULL or an empty result gives "Z1".
    ''' </summary>
    Public Function GeneralQuery_asM(ByVal ssQuery As String)
        sResult = ""
        Try


            cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            cmd = New SqlCommand(ssQuery, cn)
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            If dr.HasRows Then
                While dr.Read()
                    If dr("M").GetType() Is GetType(System.DBNull) Then
                        sResult = "Z1"

                    Else
                        sResult = LTrim(RTrim(dr("M")))
                    End If
                End While
            Else
                sResult = "Z1"
            End If

            Return sResult
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If

        End Try


    End Function

    ''' <summary>
    ''' Builds one delimited string of every row's iCd and chDes, each pair joined by "|" and ended
    ''' by "~"; rows (1, Red) and (2, Blue) give "1|Red~2|Blue~". An empty table gives "Z1".
    ''' </summary>
    Public Function Load(ByVal tblIMS_Name As String, Optional ByVal bt As Boolean = False)
        sResult = ""
        Try


            ' Both branches connect the same way, so bt currently has no effect on the result.
            If bt = False Then
                cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            Else
                cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            End If
            sSQL = "select * from " & tblIMS_Name

            cmd = New SqlCommand(sSQL, cn)
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            If dr.HasRows Then
                While dr.Read()
                    sResult = sResult & LTrim(RTrim(dr("iCd"))) & "|" & LTrim(RTrim(dr("chDes"))) & "~"
                End While
            Else
                sResult = "Z1"
            End If
            Return sResult
        Catch ex As Exception
            ' Unlike the other methods, Load logs the error message and the failing SQL before
            ' returning "Error".
            EnumMdl.ShowError(ex.Message, "Load From " & tblIMS_Name & " " & sSQL, EnumMdl.enmLogState.Mediume)
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Adds a description under the next free iCd and returns that number; returns "Z2" when the
    ''' same chDes already exists, and "Error" on failure after rolling back.
    ''' </summary>
    Public Function Save(ByVal tblIMS_Name As String, ByVal chDes As String)
        Try
            cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            sSQL = "select * from " & tblIMS_Name & " where chDes=@chDes"
            cmd = New SqlCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@chDes", chDes)
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                ' Closing this reader also closes the first connection because of CloseConnection,
                ' which is why a fresh connection is opened below.
                dr.Close()
                Return "Z2"
            End If
            dr.Close()
            sSQL = "select max(iCd)  as M from " & tblIMS_Name
            cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            cmd = New SqlCommand(sSQL, cn)
            Dim i As Integer
            ' No CloseConnection here, so the connection stays open for the transaction begun
            ' after this reader closes.
            dr = cmd.ExecuteReader()
            If dr.HasRows Then
                While dr.Read()
                    If dr("M").GetType() Is GetType(System.DBNull) Then
                        i = 1

                    Else
                        i = dr("M") + 1

                    End If
                End While
            Else
                i = 1
            End If
            dr.Close()

            ' The insert runs inside a transaction; the select is enlisted in it because SqlClient
            ' rejects commands on a connection with a pending transaction unless they carry it.
            tr = cn.BeginTransaction()
            sSQL = "select * from " & tblIMS_Name
            cmd = New SqlCommand(sSQL, cn, tr)
            Dim da As SqlDataAdapter = New SqlDataAdapter()
            da.SelectCommand = cmd
            Dim ds As DataSet = New DataSet()
            da.Fill(ds, tblIMS_Name)
            ' The new code is placed into the SQL text as a literal, and chDes goes in as a
            ' parameter with a fixed value, so the row added below only drives the adapter to run
            ' this insert once.
            sSQL = "insert into " & tblIMS_Name & " (iCd,chDes) values ( " & i & ",@chDes)"
            cmd = New SqlCommand(sSQL, cn, tr)
            cmd.Parameters.AddWithValue("@chDes", chDes)
            da.InsertCommand = cmd

            Dim dRow As DataRow = ds.Tables(0).NewRow
            dRow.Item("iCd") = i
            dRow.Item("chDes") = chDes
            ds.Tables(0).Rows.Add(dRow)
            ' Update sees one added row and runs InsertCommand for it; the commit follows only if
            ' that succeeds.
            da.Update(ds, tblIMS_Name)

            tr.Commit()
            Return i
        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Changes the description of code iCd. It returns "Z3" if any listed referencing table still
    ''' uses the code, "Z2" if another code already has this description, "Z" on success and "Error"
    ''' otherwise.
    ''' </summary>
    Public Function Update(ByVal tblIMS_Name As String, ByVal tblIMS_sZ3 As String, ByVal sCdNameIntblIMS_Z3 As String, ByVal iCd As Integer, ByVal chDes As String)
        Try
            cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            If tblIMS_sZ3 <> "" Then
                Dim chZ3 As Integer
                Dim sZ3 As String() = Split(tblIMS_sZ3, "|")
                ' The loop stops one short of the last split element, so the list is expected to
                ' end with "|": "A|B|" checks tables A and B.
                For chZ3 = 0 To UBound(sZ3) - 1
                    sSQL = "select * from " & sZ3(chZ3) & " where " & sCdNameIntblIMS_Z3 & " =" & iCd
                    cmd = New SqlCommand(sSQL, cn, tr)
                    Dim dr2 As SqlDataReader = cmd.ExecuteReader()
                    If dr2.HasRows Then
                        dr2.Close()
                        Return "Z3"
                    End If
                    dr2.Close()
                Next
            End If
            cn.Close()
            cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            ' Excluding the row's own iCd lets a description be saved unchanged without counting
            ' as a duplicate.
            sSQL = "select * from " & tblIMS_Name & " where chDes=@chDes and iCd<>" & iCd
            cmd = New SqlCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@chDes", chDes)
            Dim da As SqlDataAdapter = New SqlDataAdapter()
            da.SelectCommand = cmd
            Dim ds As DataSet = New DataSet()
            da.Fill(ds, "tblIMS_Name")
            If ds.Tables(0).Rows.Count <> 0 Then
                Return "Z2"
            End If
            cn.Close()
            cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            tr = cn.BeginTransaction()
            sSQL = "select * from " & tblIMS_Name & " where iCd=" & iCd

            cmd = New SqlCommand(sSQL, cn, tr)
            da.SelectCommand = cmd
            ds = New DataSet()
            da.Fill(ds, "tblIMS_Name")

            sSQL = "update " & tblIMS_Name & " set chDes=@chDes where iCd=" & iCd
            cmd = New SqlCommand(sSQL, cn, tr)
            cmd.Parameters.AddWithValue("@chDes", chDes)
            da.UpdateCommand = cmd
            ' Row 0 must exist; if no row has this iCd, the index fails and the catch rolls back
            ' and returns "Error".
            Dim dRow As DataRow = ds.Tables(0).Rows(0)
            dRow.Item("chDes") = chDes
            ' The adapter sees the one modified row and runs UpdateCommand, whose SQL fixes both
            ' the key and the new text.
            da.Update(ds, "tblIMS_Name")
            tr.Commit()
            Return "Z"
        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Removes code iCd unless a listed referencing table still uses it (returns "Z3"); the same
    ''' trailing-"|" table list rule as Update applies.
    ''' </summary>
    Public Function Delete(ByVal tblIMS_Name As String, ByVal tblIMS_sZ3 As String, ByVal sCdNameIntblIMS_Z3 As String, ByVal iCd As Integer)
        Try

            cn = mdlNorvivexMIS.connect.SimpleConnectToDB(clsCompanyPerson.m_Connection, "NorvivexCo")
            If tblIMS_sZ3 <> "" Then
                Dim chZ3 As Integer
                Dim sZ3 As String() = Split(tblIMS_sZ3, "|")

                For chZ3 = 0 To UBound(sZ3) - 1

                    sSQL = "select * from " & sZ3(chZ3) & " where " & sCdNameIntblIMS_Z3 & " =" & iCd
                    Dim cmd2 As SqlCommand = New SqlCommand(sSQL, cn, tr)
                    Dim dr2 As SqlDataReader = cmd2.ExecuteReader()
                    If dr2.HasRows Then
                        ' Returning here leaves dr2 open; the Finally block closing the connection
                        ' also ends the reader.
                        Return "Z3"
                    End If
                    dr2.Close()
                Next

            End If

            sSQL = "delete from " & tblIMS_Name & " where iCd=" & iCd
            Dim cmd3 As SqlCommand = New SqlCommand(sSQL, cn, tr)
            Dim i As Integer
            ' The affected-row count is stored but not checked, so deleting a code that does not
            ' exist still returns "Z".
            i = cmd3.ExecuteNonQuery()
            Return "Z"

        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function

End Class
