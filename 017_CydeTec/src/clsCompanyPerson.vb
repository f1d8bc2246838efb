Option Compare Text

''' <summary>
''' Each public method calls connect.SimpleConnectToDB, runs its SQL and closes the connection in
''' its Finally block. Callers get status strings: "Z" or "Z|..." on success, "Z2" when a related or
''' duplicate row blocks the write, "Z1" when a query finds nothing, and "Error" otherwise. Because
''' Option Compare Text is in force, every "=" string comparison in this class ignores case.
''' </summary>
Public Class clsCompanyPerson

    ''' <summary>
    ''' Each method overwrites this connection, and its Finally block closes whatever connection the
    ''' field holds when the method exits.
    ''' </summary>
    Dim cn As SqlClient.SqlConnection
    Dim cmd As SqlClient.SqlCommand
    Dim sSQL As String = ""
    ''' <summary>
    ''' The transaction stays in this field after a call ends. Every rollback guard checks
    ''' tr.Connection, which is Nothing once a transaction has been committed or rolled back, so a
    ''' transaction finished by an earlier call is never rolled back a second time.
    ''' </summary>
    Dim tr As SqlClient.SqlTransaction
    Dim sResult As String

    ''' <summary>
    ''' This connection is shared by all instances and is passed to every connect.SimpleConnectToDB
    ''' call in the class.
    ''' </summary>
    Public Shared m_Connection As System.Data.SqlClient.SqlConnection

    Private Shared Sub AddTextParameters(ByVal command As SqlClient.SqlCommand, ByVal names() As String, ByVal values() As String)
        For i As Integer = 0 To names.Length - 1
            command.Parameters.AddWithValue("@" & names(i), If(values(i), ""))
        Next
    End Sub

    ' New code 1395/3/24
    Public Function Save(ByVal iUId As Integer, ByVal chName As String, ByVal chPFName As String, ByVal iCJobGroupCd As Integer, ByVal iCType As Integer, ByVal iCityCd As Integer, ByVal chFax As String, ByVal chMobile As String, ByVal chE_Mail As String, ByVal chWeb_Page As String, ByVal chPostalCode As String, ByVal chAddress As String, ByVal chNote As String, ByVal iDate As Integer, ByVal chTel1 As String, ByVal chTel2 As String, ByVal chTel3 As String, ByVal chTel4 As String, ByVal chTel5 As String, ByVal chTel6 As String, ByVal chTel7 As String, ByVal chTel8 As String, ByVal chTel9 As String, ByVal chTel10 As String, Optional ByVal bC As Integer = 1, Optional ByVal iCId As Integer = 0, Optional ByVal iPJobTitleCd As Integer = -1) As Object
        Try
            Dim iId As Integer
            ' The reader below is opened with CommandBehavior.CloseConnection, so dr.Close also
            ' closes this connection. That is why the method connects again before it starts the
            ' transaction.
            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            ' A record counts as a duplicate when chName and chPFName both match a non-deleted row
            ' that has the same iCId. Rows with other iCId values may reuse the same names.
            sSQL = "select * from tblIMS_CompanyPerson where chName=@chName and chPFName=@chPFName and bDelete =0 and iCId=" & iCId

            cmd = New SqlClient.SqlCommand(sSQL, cn)
            AddTextParameters(cmd, {"chName", "chPFName"}, {chName, chPFName})
            Dim dr As SqlClient.SqlDataReader
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Return "Z2|"
            End If
            dr.Close()

            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            ' Serializable isolation keeps the range locks from the max(iId) read until Commit.
            ' Another insert therefore cannot take the same id between reading the maximum and
            ' inserting the new row.
            tr = cn.BeginTransaction(IsolationLevel.Serializable)

            ' The new id is the table's highest iId plus one, and deleted rows are included. For
            ' example, if the maximum is 41 the new row gets 42. On an empty table MAX returns
            ' NULL, and the DBNull branch gives 1.
            sSQL = "select max(iId)  as M from  tblIMS_CompanyPerson"
            cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                While dr.Read

                    If dr("M").GetType Is GetType(DBNull) Then
                        iId = 1
                    Else
                        iId = dr("M") + 1
                    End If

                End While
            Else
                iId = 1
            End If
            dr.Close()
            If bC = 0 And iCId = 2 Then

            End If


            ' The fill gives the DataSet the table's column schema, so NewRow below has every
            ' column that the row assignments need.
            sSQL = "select * from tblIMS_CompanyPerson where bDelete =0 "

            cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            Dim ds As New System.Data.DataSet


            da.Fill(ds, "tblIMS_CompanyPerson")
            sSQL = "insert into tblIMS_CompanyPerson(iUserId ,iId,chName,chPFName,iCJobGroupCd,iCType,iCityCd,chFax,chMobile,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote, iDate,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,bC,iCId ,iPJobTitleCd,bDelete)" & _
                   " values(" & iUId & "," & iId & ",@chName,@chPFName," & iCJobGroupCd & "," & iCType & "," & iCityCd & ",@chFax,@chMobile,@chE_Mail,@chWeb_Page,@chPostalCode,@chAddress,@chNote," & iDate & ",@chTel1,@chTel2,@chTel3,@chTel4,@chTel5,@chTel6,@chTel7,@chTel8,@chTel9,@chTel10," & bC & "," & iCId & "," & iPJobTitleCd & ",0)"

            ' The parameters added here have no SourceColumn, so the adapter does not copy values
            ' from the DataRow into them. The inserted values come only from this SQL text and
            ' AddTextParameters. Changing a row(...) assignment alone does not change what is
            ' written.
            cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
            AddTextParameters(cmd, {"chName", "chPFName", "chFax", "chMobile", "chE_Mail", "chWeb_Page", "chPostalCode", "chAddress", "chNote", "chTel1", "chTel2", "chTel3", "chTel4", "chTel5", "chTel6", "chTel7", "chTel8", "chTel9", "chTel10"}, _
                {chName, chPFName, chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, chTel8, chTel9, chTel10})
            da.InsertCommand = cmd

            Dim row As System.Data.DataRow
            row = ds.Tables(0).NewRow
            row("iUserId") = iUId
            row("iId") = iId
            row("chName") = chName
            row("chPFName") = chPFName
            row("iCJobGroupCd") = iCJobGroupCd
            row("iCType") = iCType
            row("iCityCd") = iCityCd
            row("chFax") = chFax
            row("chMobile") = chMobile
            row("chE_Mail") = chE_Mail
            row("chWeb_Page") = chWeb_Page
            row("chPostalCode") = chPostalCode
            row("chAddress") = chAddress
            row("chNote") = chNote
            row("iDate") = iDate
            row("chTel1") = chTel1
            row("chTel2") = chTel2
            row("chTel3") = chTel3
            row("chTel4") = chTel4
            row("chTel5") = chTel5
            row("chTel6") = chTel6
            row("chTel7") = chTel7
            row("chTel8") = chTel8
            row("chTel9") = chTel9
            row("chTel10") = chTel10
            row("bC") = bC
            row("iCId") = iCId
            row("iPJobTitleCd") = iPJobTitleCd
            row("bDelete") = 0
            ' Adding the row marks it Added. da.Update then executes InsertCommand once, for that
            ' single row.
            ds.Tables(0).Rows.Add(row)
            da.Update(ds, "tblIMS_CompanyPerson")

            tr.Commit()

            Dim log As New clsEventManager
            Try
                ' An example result is "Z|42|" followed by chPFName, a space and chName. Finally
                ' still closes the connection after this Return.
                Return "Z|" + iId.ToString + "|" + chPFName + " " + chName
            Catch ex As Exception
                EnumMdl.g_main.p_LogMgr.Addlog(ex.Message, EnumMdl.enmLogState.high)
                Return "Error|"
            End Try
        Catch ex As Exception
            ' Rolls back only a live transaction, then returns "Error|" followed by the exception
            ' text.
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Return "Error|" & ex.Message
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function
    ' New code 1395/12/05
    Public Function Update(ByVal iId As Integer, ByVal iUId As Integer, ByVal chName As String, ByVal chPFName As String, ByVal iCJobGroupCd As Integer, ByVal iCType As Integer, ByVal iCityCd As Integer, ByVal chFax As String, ByVal chMobile As String, ByVal chE_Mail As String, ByVal chWeb_Page As String, ByVal chPostalCode As String, ByVal chAddress As String, ByVal chNote As String, ByVal iDate As Integer, ByVal chTel1 As String, ByVal chTel2 As String, ByVal chTel3 As String, ByVal chTel4 As String, ByVal chTel5 As String, ByVal chTel6 As String, ByVal chTel7 As String, ByVal chTel8 As String, ByVal chTel9 As String, ByVal chTel10 As String, ByVal bC As Integer, ByVal iCId As Integer, ByVal iPJobTitleCd As Integer) As Object
        Try

            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            ' This is the same duplicate rule as Save, except that iId<>iId excludes the record
            ' being edited. A record can therefore be saved again under its own names.
            sSQL = "select * from tblIMS_CompanyPerson where chName=@chName and chPFName=@chPFName and bDelete =0 and iCId=" & iCId & _
                   " and iId<>" & iId
            cmd = New SqlClient.SqlCommand(sSQL, cn)
            AddTextParameters(cmd, {"chName", "chPFName"}, {chName, chPFName})
            Dim dr As SqlClient.SqlDataReader
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Return "Z2|"
            End If
            dr.Close()

            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            ' This transaction uses the default isolation level, unlike the serializable one in
            ' Save, because no new id is computed here.
            tr = cn.BeginTransaction

            ' If no row has this iId, Rows(0) below throws. The Catch block then rolls back and
            ' returns "Error|" followed by the message.
            sSQL = "select * from tblIMS_CompanyPerson where  iId=" & iId

            cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            Dim ds As New System.Data.DataSet

            da.Fill(ds, "tblIMS_CompanyPerson")

            sSQL = "update tblIMS_CompanyPerson set iUserId=" & iUId & ",chName=@chName,chPFName=@chPFName,iCJobGroupCd=" & iCJobGroupCd & ",iCType=" & iCType & ",iCityCd=" & iCityCd & _
            ",chFax=@chFax,chMobile=@chMobile,chE_Mail=@chE_Mail,chWeb_Page=@chWeb_Page,chPostalCode=@chPostalCode,chAddress=@chAddress,chNote=@chNote, iDate=" & iDate & _
            ",chTel1=@chTel1,chTel2=@chTel2,chTel3=@chTel3,chTel4=@chTel4,chTel5=@chTel5,chTel6=@chTel6,chTel7=@chTel7,chTel8=@chTel8,chTel9=@chTel9,chTel10=@chTel10,bC=" & bC & ",iCId=" & iCId & ",iPJobTitleCd=" & iPJobTitleCd & " where iId=" & iId
            ' As in Save, these parameters carry fixed values and are not bound to DataRow
            ' columns. The SQL text alone decides what the UPDATE writes.
            cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
            AddTextParameters(cmd, {"chName", "chPFName", "chFax", "chMobile", "chE_Mail", "chWeb_Page", "chPostalCode", "chAddress", "chNote", "chTel1", "chTel2", "chTel3", "chTel4", "chTel5", "chTel6", "chTel7", "chTel8", "chTel9", "chTel10"}, _
                {chName, chPFName, chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, chTel8, chTel9, chTel10})
            da.UpdateCommand = cmd
            Dim row As System.Data.DataRow
            row = ds.Tables(0).Rows(0)
            row("iUserId") = iUId
            row("chName") = chName
            row("chPFName") = chPFName
            row("iCJobGroupCd") = iCJobGroupCd
            row("iCType") = iCType
            row("iCityCd") = iCityCd
            row("chFax") = chFax
            row("chMobile") = chMobile
            row("chE_Mail") = chE_Mail
            row("chWeb_Page") = chWeb_Page
            row("chPostalCode") = chPostalCode
            row("chAddress") = chAddress
            row("chNote") = chNote
            row("iDate") = iDate
            row("chTel1") = chTel1
            row("chTel2") = chTel2
            row("chTel3") = chTel3
            row("chTel4") = chTel4
            row("chTel5") = chTel5
            row("chTel6") = chTel6
            row("chTel7") = chTel7
            row("chTel8") = chTel8
            row("chTel9") = chTel9
            row("chTel10") = chTel10
            row("bC") = bC
            row("iCId") = iCId
            row("iPJobTitleCd") = iPJobTitleCd
            ' Changing the row marks it Modified, so da.Update runs UpdateCommand once. Its WHERE
            ' iId clause updates every row with that id.
            da.Update(ds, "tblIMS_CompanyPerson")


            tr.Commit()
            Try
            Catch ex As Exception
                Debug.Print(ex.Message)
            End Try
            ' The return uses the same "Z|id|chPFName chName" format as Save, so callers can parse
            ' both results the same way.
            Return "Z|" + iId.ToString + "|" + chPFName + " " + chName

        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Return "Error|" & ex.Message
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function

    '' New code 1395/02/29
    Public Function Update_OneField(ByVal iId As Integer, ByVal chFieldName As String, ByVal chFieldValue As String, ByVal bFieldTypeChar As Boolean, Optional ByVal tb As Boolean = False) As Object
        Try
            If tb = False Then
                cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")

            Else
                cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")

            End If
            ' Only a chName change is checked for duplicates. The check matches chName alone among
            ' non-deleted rows, without chPFName or iCId. With Option Compare Text, a name passed
            ' as "CHNAME" also takes this branch.
            If chFieldName = "chName" Then
                sSQL = "select * from tblIMS_CompanyPerson where bDelete =0 and chName=@chFieldValue and iId<>" & iId
                cmd = New SqlClient.SqlCommand(sSQL, cn)
                cmd.Parameters.AddWithValue("@chFieldValue", If(chFieldValue, ""))
                Dim dr As SqlClient.SqlDataReader
                ' This reader does not use CloseConnection, so closing it leaves cn open for the
                ' UPDATE below on the same connection.
                dr = cmd.ExecuteReader()
                If dr.HasRows Then
                    Return "Z2"
                End If
                dr.Close()
            End If

            ' QuoteIdentifier wraps the column name in brackets and doubles any "]" inside it. For
            ' example, chNote becomes [chNote].
            Dim sColumn As String = New SqlClient.SqlCommandBuilder().QuoteIdentifier(chFieldName)
            sSQL = "update tblIMS_CompanyPerson set " & sColumn & "=@chFieldValue where iId=" & iId
            cmd = New SqlClient.SqlCommand(sSQL, cn)
            ' The value is always sent as a text parameter. For a non-text column, SQL Server
            ' converts it, and a value that cannot convert makes the method return "Error".
            cmd.Parameters.AddWithValue("@chFieldValue", If(chFieldValue, ""))
            cmd.ExecuteNonQuery()
            ' This method returns "Z", "Z2" or "Error" with no "|" separator, unlike Save and
            ' Update.
            Return "Z"
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' sQ is a raw SQL fragment appended after the FROM and JOIN clauses. When it is not empty, it
    ''' must start with its own WHERE. bC = 2 adds no filter at all. Any other bC adds "bC=" to the
    ''' filter, and when sQ is empty also adds "bDelete =0". For example, sQ = "" with bC = 0
    ''' becomes " where  bDelete =0 and bC=0".
    ''' </summary>
    Public Function Load(ByVal sQ As String, Optional ByVal bC As Integer = 2) As Object

        Dim dr As SqlClient.SqlDataReader
        Dim sList As String = ""
        Try
            If bC <> 2 Then
                If sQ = "" Then
                    sQ = " where  bDelete =0 and bC=" & bC
                Else
                    sQ = sQ & " and bC=" & bC
                End If
            End If
            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")

            ''1394/08/08
            If bC = 1 Then
                ''''''''''''''''''' chIPJD Remove
                sSQL = "select iUserId,iId,chName,J.chDes as CJobGroup,iCType,tblIMS_City.chDes as City" & _
                " ,chFax,chMobile,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote," & _
                "C.iDate as iDate from tblIMS_CompanyPerson as C inner join tblIMS_City  on C.iCityCd=tblIMS_City.iCd " & _
                "inner join tblIMS_CJobGroup as J on J.iCd=C.iCJobGroupCd " & sQ
                cmd = New SqlClient.SqlCommand(sSQL, cn)
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                If dr.HasRows Then
                    While dr.Read
                        ' Each record lists trimmed fields separated by "|", with the ten phone
                        ' numbers joined by "," into a single field. Each record ends with "~", so
                        ' callers split first on "~", then on "|", then on ",".
                        sList = sList & _
                        LTrim(RTrim(dr("iUserId"))) & "|" & _
                        LTrim(RTrim(dr("iId"))) & "|" & _
                        LTrim(RTrim(dr("chName"))) & "|" & _
                        LTrim(RTrim(dr("CJobGroup"))) & "|" & _
                        LTrim(RTrim(dr("iCType"))) & "|" & _
                        LTrim(RTrim(dr("City"))) & "|" & _
                        LTrim(RTrim(dr("chFax"))) & "|" & _
                        LTrim(RTrim(dr("chMobile"))) & "|" & _
                        LTrim(RTrim(dr("chTel1"))) & "," & _
                        LTrim(RTrim(dr("chTel2"))) & "," & _
                        LTrim(RTrim(dr("chTel3"))) & "," & _
                        LTrim(RTrim(dr("chTel4"))) & "," & _
                        LTrim(RTrim(dr("chTel5"))) & "," & _
                        LTrim(RTrim(dr("chTel6"))) & "," & _
                        LTrim(RTrim(dr("chTel7"))) & "," & _
                        LTrim(RTrim(dr("chTel8"))) & "," & _
                        LTrim(RTrim(dr("chTel9"))) & "," & _
                        LTrim(RTrim(dr("chTel10"))) & "|" & _
                        LTrim(RTrim(dr("chE_Mail"))) & "|" & _
                        LTrim(RTrim(dr("chWeb_Page"))) & "|" & _
                        LTrim(RTrim(dr("chPostalCode"))) & "|" & _
                        LTrim(RTrim(dr("chAddress"))) & "|" & _
                        LTrim(RTrim(dr("chNote"))) & "|" & _
                        LTrim(RTrim(dr("iDate"))) & "~"
                    End While
                Else
                    ' "Z1" replaces the list when the query returns no rows.
                    sList = "Z1"
                End If

            Else

                ''''''''''''' chIPJD allowed 
                cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
                ' Every bC other than 1, including the default 2, reaches this query. It has no
                ' job-group join, and each record ends with bC and iCId.
                sSQL = "select iUserId,iId,chName,chPFName,iPJobTitleCd,tblIMS_City.chDes as City" & _
                " ,chFax,chMobile,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote," & _
                "C.iDate as iDate,bC,iCId from tblIMS_CompanyPerson as C inner join tblIMS_City  on C.iCityCd=tblIMS_City.iCd " & sQ
                cmd = New SqlClient.SqlCommand(sSQL, cn)
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                If dr.HasRows Then
                    While dr.Read
                        sList = sList & _
                        LTrim(RTrim(dr("iUserId"))) & "|" & _
                        LTrim(RTrim(dr("iId"))) & "|" & _
                        LTrim(RTrim(dr("chName"))) & "|" & _
                        LTrim(RTrim(dr("chPFName"))) & "|" & _
                        LTrim(RTrim(dr("iPJobTitleCd"))) & "|" & _
                        LTrim(RTrim(dr("City"))) & "|" & _
                        LTrim(RTrim(dr("chFax"))) & "|" & _
                        LTrim(RTrim(dr("chMobile"))) & "|" & _
                        LTrim(RTrim(dr("chTel1"))) & "," & _
                        LTrim(RTrim(dr("chTel2"))) & "," & _
                        LTrim(RTrim(dr("chTel3"))) & "," & _
                        LTrim(RTrim(dr("chTel4"))) & "," & _
                        LTrim(RTrim(dr("chTel5"))) & "," & _
                        LTrim(RTrim(dr("chTel6"))) & "," & _
                        LTrim(RTrim(dr("chTel7"))) & "," & _
                        LTrim(RTrim(dr("chTel8"))) & "," & _
                        LTrim(RTrim(dr("chTel9"))) & "," & _
                        LTrim(RTrim(dr("chTel10"))) & "|" & _
                        LTrim(RTrim(dr("chE_Mail"))) & "|" & _
                        LTrim(RTrim(dr("chWeb_Page"))) & "|" & _
                        LTrim(RTrim(dr("chPostalCode"))) & "|" & _
                        LTrim(RTrim(dr("chAddress"))) & "|" & _
                        LTrim(RTrim(dr("chNote"))) & "|" & _
                        LTrim(RTrim(dr("iDate"))) & "|" & _
                        LTrim(RTrim(dr("bC"))) & "|" & _
                        LTrim(RTrim(dr("iCId"))) & "~"

                    End While
                Else
                    sList = "Z1"
                End If
            End If
            ''1394/08/08 End

            Return (sList)

        Catch ex As Exception
            ' Any exception returns plain "Error". The message is not reported, unlike in LoadId.
            Return (("Error"))
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

    End Function

    ' iPJobTitleCd Allowed 1395/02/20
    Public Function LoadId(ByVal sQ As String) As Object

        Dim dr As SqlClient.SqlDataReader
        Dim sList As String = ""
        Dim sList2 As String = ""

        Try
            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            ' sQ is appended as raw SQL and so must supply its own WHERE clause. No bDelete filter
            ' is added, so deleted rows are returned too.
            sSQL = "select iUserId,iId,chName,chPFName,iCJobGroupCd,iCType,iCityCd,chFax,chMobile,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote,iDate,bC,iCId,iPJobTitleCd from tblIMS_CompanyPerson  " & sQ

            cmd = New SqlClient.SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then

                While dr.Read
                    ' The fields come out in the order of Save's parameters, with the phones
                    ' joined by ",". The record ends with bC, iCId and iPJobTitleCd, then "~".
                    sList = sList & _
                    LTrim(RTrim(dr("iUserId"))) & "|" & _
                    LTrim(RTrim(dr("iId"))) & "|" & _
                    LTrim(RTrim(dr("chName"))) & "|" & _
                    LTrim(RTrim(dr("chPFName"))) & "|" & _
                    LTrim(RTrim(dr("iCJobGroupCd"))) & "|" & _
                    LTrim(RTrim(dr("iCType"))) & "|" & _
                    LTrim(RTrim(dr("iCityCd"))) & "|" & _
                    LTrim(RTrim(dr("chFax"))) & "|" & _
                    LTrim(RTrim(dr("chMobile"))) & "|" & _
                    LTrim(RTrim(dr("chTel1"))) & "," & _
                    LTrim(RTrim(dr("chTel2"))) & "," & _
                    LTrim(RTrim(dr("chTel3"))) & "," & _
                    LTrim(RTrim(dr("chTel4"))) & "," & _
                    LTrim(RTrim(dr("chTel5"))) & "," & _
                    LTrim(RTrim(dr("chTel6"))) & "," & _
                    LTrim(RTrim(dr("chTel7"))) & "," & _
                    LTrim(RTrim(dr("chTel8"))) & "," & _
                    LTrim(RTrim(dr("chTel9"))) & "," & _
                    LTrim(RTrim(dr("chTel10"))) & "|" & _
                    LTrim(RTrim(dr("chE_Mail"))) & "|" & _
                    LTrim(RTrim(dr("chWeb_Page"))) & "|" & _
                    LTrim(RTrim(dr("chPostalCode"))) & "|" & _
                    LTrim(RTrim(dr("chAddress"))) & "|" & _
                    LTrim(RTrim(dr("chNote"))) & "|" & _
                    LTrim(RTrim(dr("iDate"))) & "|" & _
                    LTrim(RTrim(dr("bC"))) & "|" & _
                    LTrim(RTrim(dr("iCId"))) & "|" & _
                    LTrim(RTrim(dr("iPJobTitleCd"))) & "~"
                End While
            Else
                sList = "Z1"
            End If
            Return (sList)

        Catch ex As Exception
            ' The error is reported through EnumMdl.ShowError before "Error" is returned.
            EnumMdl.ShowError(ex.Message, "LoadId", EnumMdl.enmLogState.Mediume)
            Return (("Error"))
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Performs a soft delete. The row's bDelete is set to 1, and personnel rows whose iUserId
    ''' equals this id are deactivated, all in one transaction.
    ''' </summary>
    Public Function Delete(ByVal iId As Integer, ByVal iEndWDate As Integer) As Object
        Try
            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")

            ' Refuses with "Z2" when any row, deleted or not, has its iCId equal to this id.
            sSQL = "select * from tblIMS_CompanyPerson where iCId=" & iId
            cmd = New SqlClient.SqlCommand(sSQL, cn)
            Dim dr As SqlClient.SqlDataReader
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Return "Z2"
            End If
            dr.Close()


            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            tr = cn.BeginTransaction


            sSQL = "select * from tblIMS_CompanyPerson where iId=" & iId

            cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
            Dim da As New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            Dim ds As New System.Data.DataSet
            da.Fill(ds, "tblIMS_CompanyPerson")

            ' This runs once, for the one modified row, and sets bDelete to 1 for every row with
            ' this iId.
            sSQL = "update tblIMS_CompanyPerson set bDelete =1 where iId=" & iId
            cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
            da.UpdateCommand = cmd
            Dim row As System.Data.DataRow
            row = ds.Tables(0).Rows(0)
            row("bDelete") = 1
            da.Update(ds, "tblIMS_CompanyPerson")

            sSQL = "select * from tblIMS_Personnel where iUserId=" & iId
            cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
            da = New SqlClient.SqlDataAdapter
            da.SelectCommand = cmd
            ds = New System.Data.DataSet
            da.Fill(ds, "tblIMS_Personnel")
            ' Only Rows(0) is modified, so the UPDATE runs once. Its WHERE iUserId clause still
            ' sets bActive = 0 and iEndWDate on every personnel row with that iUserId.
            If ds.Tables(0).Rows.Count <> 0 Then
                sSQL = "Update tblIMS_Personnel set bActive=0 ,iEndWDate =" & iEndWDate & " where iUserId=" & iId
                cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
                da.UpdateCommand = cmd
                row = ds.Tables(0).Rows(0)
                row("bActive") = 0
                row("iEndWDate") = iEndWDate
                da.Update(ds, "tblIMS_Personnel")
                tr.Commit()
            Else
                tr.Commit()
            End If

            Return "Z"
        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            ' On failure this returns the raw exception message, with no "Error" prefix, after
            ' rolling back a live transaction.
            Return (ex.Message)
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Permanently removes the row, but only when no row has its iCId equal to this id. Otherwise
    ''' it returns "Z2".
    ''' </summary>
    Public Function Delete_Physical(ByVal iId As Integer, Optional ByVal iDate As Integer = 0) As Object

        Try
            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            sSQL = "select * from tblIMS_CompanyPerson where iCId=" & iId
            cmd = New SqlClient.SqlCommand(sSQL, cn)
            Dim dr As SqlClient.SqlDataReader
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Return "Z2"
            End If
            dr.Close()
            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            tr = cn.BeginTransaction

            ' The row count is not checked, so an id that matches no row still commits and returns
            ' "Z".
            sSQL = "Delete from tblIMS_CompanyPerson where iId=" & iId
            cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
            Dim cnt As Integer
            cnt = cmd.ExecuteNonQuery()
            tr.Commit()
            Return "Z"

        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Return ("Error")
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

    End Function

    ''iPJobTitleCd 1395/02/4 
    Public Function Load_IdName(ByVal sQ As String, ByVal bC As Integer, Optional ByVal bt As Boolean = False, Optional ByRef cmp As String = Nothing) As Object

        Dim dr As SqlClient.SqlDataReader
        Dim sList As String = ""
        If Not cmp Is Nothing Then sList = cmp
        Try
            ' The bC filter is always added here, and " and  bDelete=0" is appended later, so a
            ' non-empty sQ must begin with WHERE. For example, sQ = "" with bC = 1 becomes " where
            ' bC=1 ... and  bDelete=0".
            If sQ = "" Then
                sQ = " where bC=" & bC
            Else
                sQ = sQ & " and  bC=" & bC
            End If
            If bt Then
                cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            Else
                cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            End If

            sSQL = "select * from tblIMS_CompanyPerson " & sQ & " and  bDelete=0 "
            cmd = New SqlClient.SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                ' bC = 0 gives "iId|chName chPFName|iPJobTitleCd~" and bC = 1 gives "iId|chName~".
                ' Any other bC matches no case, so the result is just the cmp prefix, or an empty
                ' string.
                Select Case bC
                    Case 0
                        While dr.Read
                            sList = sList & LTrim(RTrim(dr("iId"))) & "|" & LTrim(RTrim(dr("chName"))) & " " & LTrim(RTrim(dr("chPFName"))) & "|" & LTrim(RTrim(dr("iPJobTitleCd"))) & "~"
                        End While
                    Case 1
                        While dr.Read
                            sList = sList & LTrim(RTrim(dr("iId"))) & "|" & LTrim(RTrim(dr("chName"))) & "~"
                        End While
                End Select
            Else
                sList = "Z1"
            End If
            Return (sList)
        Catch ex As Exception
            EnumMdl.ShowError(ex.Message, "Load IdName " & sSQL, EnumMdl.enmLogState.Mediume)
            Return (("Error"))

        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Uses the same filter as Load_IdName but returns a DataTable with the chName and iId columns.
    ''' It returns Nothing both when no rows match and when an error occurs, so callers must check
    ''' for Nothing.
    ''' </summary>
    Public Function Load_IdNameTable(ByVal sQ As String, ByVal bC As Integer, Optional ByVal bt As Boolean = False, Optional ByRef cmp As String = Nothing) As DataTable

        Dim dr As SqlClient.SqlDataReader
        Dim sList As String = ""
        If Not cmp Is Nothing Then sList = cmp
        Try
            If sQ = "" Then
                sQ = " where bC=" & bC
            Else
                sQ = sQ & " and  bC=" & bC
            End If
            If bt Then
                cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            Else
                cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")
            End If

            sSQL = "select chName,iId from tblIMS_CompanyPerson " & sQ & " and  bDelete=0 "
            cmd = New SqlClient.SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            Dim dt As New DataTable
            If dr.HasRows Then
                ' DataTable.Load reads every row from the reader into dt.
                dt.Load(dr)
            Else

                dt = Nothing
            End If

            Return dt
        Catch ex As Exception
            EnumMdl.ShowError(ex.Message, "Load IdName " & sSQL, EnumMdl.enmLogState.Mediume)
            Return Nothing
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

    End Function

    ''iPJobTitleCd 1395/02/4 
    'CJobGroup allowed 1395/02/06
    Public Function Load_IdName2(ByVal sQ As String, ByVal bC As Integer) As Object
        Dim dr As SqlClient.SqlDataReader
        Dim sList As String = ""
        Try

            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")

            ' sQ goes before " where bDelete=0", so it cannot hold its own WHERE clause. It can be
            ' empty or a fragment that fits ahead of that WHERE. Here bC is not a filter and only
            ' chooses the output format.
            sSQL = "select * from tblIMS_CompanyPerson " & sQ & " where bDelete=0"

            cmd = New SqlClient.SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Select Case bC
                    Case 0
                        While dr.Read
                            sList = sList & LTrim(RTrim(dr("iId"))) & "|" & LTrim(RTrim(dr("chName"))) & " " & LTrim(RTrim(dr("chPFName"))) & "|" & LTrim(RTrim(dr("iPJobTitleCd"))) & "~"
                        End While
                    Case 1
                        While dr.Read
                            ' For bC = 1 the third field is the iCJobGroupCd code, not
                            ' iPJobTitleCd as in the bC = 0 format.
                            sList = sList & LTrim(RTrim(dr("iId"))) & "|" & LTrim(RTrim(dr("chName"))) & "|" & LTrim(RTrim(dr("iCJobGroupCd"))) & "~"
                        End While
                End Select
            Else
                sList = "Z1"
            End If
            Return (sList)
        Catch ex As Exception
            Return (("Error"))

        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

    End Function

    Public Function Search_LFName(ByVal iUId As Integer) As String
        Dim dr As SqlClient.SqlDataReader
        Dim S As String = ""
        Dim sList As String = ""
        Try
            cn = connect.SimpleConnectToDB(m_Connection, "NorvivexCo")

            ' Looks up the row whose iId equals iUId, with no bDelete filter, so deleted rows are
            ' found too.
            sSQL = "select C.chName as L,C.chPFName as F from tblIMS_CompanyPerson as C where iId=" & iUId

            cmd = New SqlClient.SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                While dr.Read
                    ' The result is chName, then a space, then chPFName. This is the reverse of
                    ' the order in Save's result. If several rows matched, the last one read would
                    ' win.
                    S = dr("L") & " " & dr("F")
                End While
            Else
                ' "Z1" means no row has that id, and "Error" means the query failed.
                S = "Z1"
            End If
            Return (S)

        Catch ex As Exception
            Return (("Error"))
        Finally
            If cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try

    End Function

End Class
