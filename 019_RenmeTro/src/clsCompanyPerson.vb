Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports NorvivexSecurityManager
''' <summary>
''' Reads and writes rows of tblIMS_CompanyPerson. In this table bC splits rows into two kinds with
''' different output layouts, iCId links a row to another row's iId, and bDelete=1 marks a row as
''' removed. Writes first check for a clashing row and then change data inside a transaction. Reads
''' flatten rows into strings with "|" between fields, "," between the ten telephones and "~" after
''' each row. Outcomes are told apart by prefix: "Z" success, "Z1" nothing found, "Z2" refused
''' because of a clash or linked rows, "Error" failure. Every call reuses the connection, command
''' and transaction fields, so one instance should serve one call at a time.
''' </summary>
Public Class clsCompanyPerson
    Private cn As SqlConnection
    Private cmd As SqlCommand
    Private sSQL As String = ""
    ''' <summary>
    ''' Kept between calls. The rollback checks in the Catch blocks test tr.Connection, which
    ''' becomes Nothing once a transaction is committed or rolled back. A finished transaction left
    ''' from an earlier call is therefore not rolled back again when a later call fails before
    ''' starting its own.
    ''' </summary>
    Private tr As SqlTransaction
    Private sResult As String
    ''' <summary>
    ''' Shared by all instances, together with m_Connection. Every method passes m_Connection to
    ''' SimpleConnectToDB and works on the connection that comes back.
    ''' </summary>
    Public Shared connect As New clsSQLConnection

    Public Shared m_Connection As SqlConnection
    ''' <summary>
    ''' Filled by FillCompanyPerson. Because it is Shared, each refresh replaces the table for every
    ''' instance at once.
    ''' </summary>
    Public Shared m_tb As DataTable

    ''' <summary>
    ''' Replaces m_tb with iId and ChName of the non-deleted rows that have bc = 1, and returns
    ''' True. On any exception it logs the message and returns False; if Fill itself failed, m_tb is
    ''' left as a new table that may be empty. Fill opens a closed connection itself and restores
    ''' its state afterwards.
    ''' </summary>
    Function FillCompanyPerson() As Boolean
        Try
            m_Connection = connect.SimpleConnectToDB(m_Connection)
            Dim adp As New SqlDataAdapter
            Dim cm As New SqlCommand("Select iId,ChName from tblims_companyperson where bc = 1 and bDelete = 0  ", m_Connection)
            adp.SelectCommand = cm
            m_tb = New DataTable
            adp.Fill(m_tb)
            Return True
        Catch ex As Exception
            clsRenmeTro.AddLog(ex.Message, "Refresh Company person")
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Adds a row and returns "Z|&lt;new iId&gt;|&lt;chPFName&gt; &lt;chName&gt;". It returns "Z2|"
    ''' when a non-deleted row under the same iCId already has the same chName and chPFName, and
    ''' "Error|" followed by the exception message on failure. Null strings are stored as empty
    ''' strings through the parameters. Example: with the largest iId at 41, chName "N" and chPFName
    ''' "P", the result is "Z|42|P N".
    ''' </summary>
    Public Function Save(ByVal iUId As Integer, ByVal chName As String, ByVal chPFName As String, ByVal iCJobGroupCd As Integer, _
                         ByVal iCType As Integer, ByVal iCityCd As Integer, _
                         ByVal chFax As String, ByVal chMobile As String, ByVal chE_Mail As String, ByVal chWeb_Page As String, ByVal chPostalCode As String, _
                         ByVal chAddress As String, ByVal chNote As String, ByVal iDate As Integer, _
                         ByVal chTel1 As String, ByVal chTel2 As String, ByVal chTel3 As String, ByVal chTel4 As String, ByVal chTel5 As String, _
                         ByVal chTel6 As String, ByVal chTel7 As String, ByVal chTel8 As String, ByVal chTel9 As String, ByVal chTel10 As String, _
                         Optional ByVal bC As Integer = 1, Optional ByVal iCId As Integer = 0, Optional ByVal iPJobTitleCd As Integer = -1 _
                         )
        Try
            cn = connect.SimpleConnectToDB(m_Connection)
            ' This clash check runs outside the transaction. iCId is part of the condition, so the
            ' same name pair may exist under a different iCId.
            sSQL = "select * from tblIMS_CompanyPerson where chName=@chName and chPFName=@chPFName and bDelete =0 and iCId=" & iCId
            cmd = New SqlCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@chName", If(chName, ""))
            cmd.Parameters.AddWithValue("@chPFName", If(chPFName, ""))
            ' With CloseConnection, closing this reader also closes cn, which is why a connection
            ' is obtained again before the transaction begins. On the "Z2|" return the reader
            ' stays open and the Finally block closes the connection.
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            If dr.HasRows Then
                Return "Z2|"
            End If
            dr.Close()
            cn = connect.SimpleConnectToDB(m_Connection)
            ' Serializable isolation keeps the range read by the MAX query locked until commit.
            ' Another transaction therefore cannot insert a row into that range between reading
            ' the maximum and inserting here.
            tr = cn.BeginTransaction(IsolationLevel.Serializable)
            ' The new key is the largest iId plus one, and it counts deleted rows too because this
            ' query has no bDelete filter. Example: a maximum of 41 gives 42. On an empty table
            ' MAX returns one row holding NULL, read as DBNull, which gives 1.
            sSQL = "select max(iId)  as M from  tblIMS_CompanyPerson"
            Dim iId As Integer
            cmd = New SqlCommand(sSQL, cn, tr)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                While dr.Read
                    If dr("M").GetType Is GetType(System.DBNull) Then
                        iId = 1
                    Else
                        ' Option Strict Off lets the Object read from the reader be added to 1
                        ' through late binding.
                        iId = dr("M") + 1
                    End If
                End While
            Else
                iId = 1
            End If
            dr.Close()
            ' The existing non-deleted rows are loaded only to give the DataSet the table's column
            ' layout for the new DataRow. Update later sends just the added row.
            sSQL = "select * from tblIMS_CompanyPerson where bDelete =0 "
            cmd = New SqlCommand(sSQL, cn, tr)
            Dim adp As New SqlDataAdapter
            adp.SelectCommand = cmd
            Dim ds As New DataSet
            adp.Fill(ds, "tblIMS_CompanyPerson")

            sSQL = "insert into tblIMS_CompanyPerson(iUserId ,iId,chName,chPFName,iCJobGroupCd,iCType,iCityCd,chFax,chMobile,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote, iDate," _
                    & "chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10," _
                    & "bC,iCId ,iPJobTitleCd,bDelete) values(" _
                    & iUId & "," & iId & ",@chName,@chPFName," & iCJobGroupCd & "," & iCType & "," _
                    & iCityCd & ",@chFax,@chMobile,@chE_Mail,@chWeb_Page,@chPostalCode,@chAddress,@chNote," & iDate & "," _
                    & "@chTel1,@chTel2,@chTel3,@chTel4,@chTel5,@chTel6,@chTel7,@chTel8,@chTel9,@chTel10," _
                    & bC & "," & iCId & "," & iPJobTitleCd & ",0)"
            ' The insert takes its values from these parameters and from the numbers built into
            ' the SQL text, not from the DataRow. AddWithValue parameters have no source column,
            ' so Update does not refill them from the row.
            cmd = New SqlCommand(sSQL, cn, tr)
            cmd.Parameters.AddWithValue("@chName", If(chName, ""))
            cmd.Parameters.AddWithValue("@chPFName", If(chPFName, ""))
            cmd.Parameters.AddWithValue("@chFax", If(chFax, ""))
            cmd.Parameters.AddWithValue("@chMobile", If(chMobile, ""))
            cmd.Parameters.AddWithValue("@chE_Mail", If(chE_Mail, ""))
            cmd.Parameters.AddWithValue("@chWeb_Page", If(chWeb_Page, ""))
            cmd.Parameters.AddWithValue("@chPostalCode", If(chPostalCode, ""))
            cmd.Parameters.AddWithValue("@chAddress", If(chAddress, ""))
            cmd.Parameters.AddWithValue("@chNote", If(chNote, ""))
            cmd.Parameters.AddWithValue("@chTel1", If(chTel1, ""))
            cmd.Parameters.AddWithValue("@chTel2", If(chTel2, ""))
            cmd.Parameters.AddWithValue("@chTel3", If(chTel3, ""))
            cmd.Parameters.AddWithValue("@chTel4", If(chTel4, ""))
            cmd.Parameters.AddWithValue("@chTel5", If(chTel5, ""))
            cmd.Parameters.AddWithValue("@chTel6", If(chTel6, ""))
            cmd.Parameters.AddWithValue("@chTel7", If(chTel7, ""))
            cmd.Parameters.AddWithValue("@chTel8", If(chTel8, ""))
            cmd.Parameters.AddWithValue("@chTel9", If(chTel9, ""))
            cmd.Parameters.AddWithValue("@chTel10", If(chTel10, ""))
            adp.InsertCommand = cmd
            ' Filling the row and adding it gives it Added state. That state is what makes Update
            ' run the InsertCommand exactly once.
            Dim r As DataRow = ds.Tables(0).NewRow
            r("iUserId") = iUId
            r("iId") = iId
            r("chName") = chName
            r("chPFName") = chPFName
            r("iCJobGroupCd") = iCJobGroupCd
            r("iCType") = iCType
            r("iCityCd") = iCityCd
            r("chFax") = chFax
            r("chMobile") = chMobile
            r("chE_Mail") = chE_Mail
            r("chWeb_Page") = chWeb_Page
            r("chPostalCode") = chPostalCode
            r("chAddress") = chAddress
            r("chNote") = chNote
            r("iDate") = iDate

            r("chTel1") = chTel1
            r("chTel2") = chTel2
            r("chTel3") = chTel3
            r("chTel4") = chTel4
            r("chTel5") = chTel5
            r("chTel6") = chTel6
            r("chTel7") = chTel7
            r("chTel8") = chTel8
            r("chTel9") = chTel9
            r("chTel10") = chTel10

            r("bC") = bC
            r("iCId") = iCId
            r("iPJobTitleCd") = iPJobTitleCd
            r("bDelete") = 0

            ds.Tables(0).Rows.Add(r)
            ' Runs the InsertCommand inside tr, because the command was created with that
            ' transaction.
            adp.Update(ds, "tblIMS_CompanyPerson")
            tr.Commit()

            Try
                Return "Z|" & iId & "|" & chPFName & " " & chName
            Catch ex As Exception
                Return "Error|"
            End Try

        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            ' Unlike most methods here, the failure text carries the exception message after the
            ' "Error|" prefix.
            Return "Error|" & ex.Message
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Overwrites every column except iId and bDelete on the row with this iId. It returns
    ''' "Z|&lt;iId&gt;|&lt;chPFName&gt; &lt;chName&gt;" on success. It returns "Z2|" when another
    ''' non-deleted row under the same iCId has the same chName and chPFName, and "Error|" with the
    ''' message on failure. Keeping the row's own current names is allowed, because the clash check
    ''' leaves out this iId.
    ''' </summary>
    Public Function Update(ByVal iId As Integer, ByVal iUId As Integer, ByVal chName As String, ByVal chPFName As String, ByVal iCJobGroupCd As Integer, _
                           ByVal iCType As Integer, ByVal iCityCd As Integer, _
                           ByVal chFax As String, ByVal chMobile As String, ByVal chE_Mail As String, ByVal chWeb_Page As String, ByVal chPostalCode As String, _
                           ByVal chAddress As String, ByVal chNote As String, ByVal iDate As Integer, _
                           ByVal chTel1 As String, ByVal chTel2 As String, ByVal chTel3 As String, ByVal chTel4 As String, ByVal chTel5 As String, _
                           ByVal chTel6 As String, ByVal chTel7 As String, ByVal chTel8 As String, ByVal chTel9 As String, ByVal chTel10 As String, _
                           ByVal bC As Integer, ByVal iCId As Integer, ByVal iPJobTitleCd As Integer _
                           )
        Try
            cn = connect.SimpleConnectToDB(m_Connection)
            sSQL = "select * from tblIMS_CompanyPerson where chName=@chName and chPFName=@chPFName and bDelete =0 and iCId=" & iCId & " and iId<>" & iId
            cmd = New SqlCommand(sSQL, cn)
            cmd.Parameters.AddWithValue("@chName", If(chName, ""))
            cmd.Parameters.AddWithValue("@chPFName", If(chPFName, ""))
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Return "Z2|"
            End If
            dr.Close()
            cn = connect.SimpleConnectToDB(m_Connection)
            ' Uses the default isolation level, not the serializable level that Save needs for its
            ' MAX lookup.
            tr = cn.BeginTransaction
            sSQL = "select * from tblIMS_CompanyPerson where  iId=" & iId
            cmd = New SqlCommand(sSQL, cn, tr)
            Dim adp As New SqlDataAdapter
            adp.SelectCommand = cmd
            Dim ds As New DataSet
            ' Rows(0) below throws when no row has this iId. The Catch then rolls back and returns
            ' "Error|" with the message.
            adp.Fill(ds, "tblIMS_CompanyPerson")
            sSQL = "update tblIMS_CompanyPerson set iUserId=" & iUId _
                  & ",chName=@chName,chPFName=@chPFName,iCJobGroupCd=" & iCJobGroupCd & ",iCType=" & iCType & ",iCityCd=" & iCityCd _
                              & ",chFax=@chFax,chMobile=@chMobile,chE_Mail=@chE_Mail,chWeb_Page=@chWeb_Page,chPostalCode=@chPostalCode,chAddress=@chAddress" _
                              & ",chNote=@chNote, iDate=" & iDate _
                              & ",chTel1=@chTel1,chTel2=@chTel2,chTel3=@chTel3,chTel4=@chTel4,chTel5=@chTel5" _
                              & ",chTel6=@chTel6,chTel7=@chTel7,chTel8=@chTel8,chTel9=@chTel9,chTel10=@chTel10" _
                              & ",bC=" & bC & ",iCId=" & iCId & ",iPJobTitleCd=" & iPJobTitleCd _
                  & " where iId=" & iId
            ' As in Save, the parameter values and the numbers in the SQL text decide what is
            ' written. The DataRow edits only mark the row Modified, so that Update runs this
            ' command once.
            cmd = New SqlCommand(sSQL, cn, tr)
            cmd.Parameters.AddWithValue("@chName", If(chName, ""))
            cmd.Parameters.AddWithValue("@chPFName", If(chPFName, ""))
            cmd.Parameters.AddWithValue("@chFax", If(chFax, ""))
            cmd.Parameters.AddWithValue("@chMobile", If(chMobile, ""))
            cmd.Parameters.AddWithValue("@chE_Mail", If(chE_Mail, ""))
            cmd.Parameters.AddWithValue("@chWeb_Page", If(chWeb_Page, ""))
            cmd.Parameters.AddWithValue("@chPostalCode", If(chPostalCode, ""))
            cmd.Parameters.AddWithValue("@chAddress", If(chAddress, ""))
            cmd.Parameters.AddWithValue("@chNote", If(chNote, ""))
            cmd.Parameters.AddWithValue("@chTel1", If(chTel1, ""))
            cmd.Parameters.AddWithValue("@chTel2", If(chTel2, ""))
            cmd.Parameters.AddWithValue("@chTel3", If(chTel3, ""))
            cmd.Parameters.AddWithValue("@chTel4", If(chTel4, ""))
            cmd.Parameters.AddWithValue("@chTel5", If(chTel5, ""))
            cmd.Parameters.AddWithValue("@chTel6", If(chTel6, ""))
            cmd.Parameters.AddWithValue("@chTel7", If(chTel7, ""))
            cmd.Parameters.AddWithValue("@chTel8", If(chTel8, ""))
            cmd.Parameters.AddWithValue("@chTel9", If(chTel9, ""))
            cmd.Parameters.AddWithValue("@chTel10", If(chTel10, ""))
            adp.UpdateCommand = cmd
            Dim r As DataRow = ds.Tables(0).Rows(0)
            r("iUserId") = iUId
            r("chName") = chName
            r("chPFName") = chPFName
            r("iCJobGroupCd") = iCJobGroupCd
            r("iCType") = iCType
            r("iCityCd") = iCityCd
            r("chFax") = chFax
            r("chMobile") = chMobile
            r("chE_Mail") = chE_Mail
            r("chWeb_Page") = chWeb_Page
            r("chPostalCode") = chPostalCode
            r("chAddress") = chAddress
            r("chNote") = chNote
            r("iDate") = iDate

            r("chTel1") = chTel1
            r("chTel2") = chTel2
            r("chTel3") = chTel3
            r("chTel4") = chTel4
            r("chTel5") = chTel5
            r("chTel6") = chTel6
            r("chTel7") = chTel7
            r("chTel8") = chTel8
            r("chTel9") = chTel9
            r("chTel10") = chTel10
            r("bC") = bC
            r("iCId") = iCId
            r("iPJobTitleCd") = iPJobTitleCd

            adp.Update(ds, "tblIMS_CompanyPerson")
            tr.Commit()

            Return "Z|" & iId & "|" & chPFName & " " & chName


        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Return "Error|" & ex.Message
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Sets the single column named by chFieldName on the row with this iId and returns "Z", "Z2"
    ''' or "Error", with no message attached. Only a change to chName is checked for clashes. That
    ''' check looks across all non-deleted rows without the iCId or chPFName conditions that Save
    ''' and Update use.
    ''' </summary>
    Public Function Update_OneField(ByVal iId As Integer, ByVal chFieldName As String, ByVal chFieldValue As String, ByVal bFieldTypeChar As Boolean, Optional ByVal tb As Boolean = False)
        Try
            If Not tb Then
                cn = connect.SimpleConnectToDB(m_Connection)
            Else
                cn = connect.SimpleConnectToDB(m_Connection)
            End If

            If chFieldName = "chName" Then
                sSQL = "select * from tblIMS_CompanyPerson where bDelete =0 and chName=@chFieldValue and iId<>" & iId
                cmd = New SqlCommand(sSQL, cn)
                cmd.Parameters.AddWithValue("@chFieldValue", If(chFieldValue, ""))
                ' This reader does not close the connection, so the update below can reuse cn
                ' after dr.Close.
                Dim dr As SqlDataReader = cmd.ExecuteReader()
                If dr.HasRows Then
                    Return "Z2"
                End If
                dr.Close()
            End If
            ' QuoteIdentifier wraps the name in brackets so that it is read as one column name;
            ' for example chNote becomes [chNote]. An unknown column makes ExecuteNonQuery throw,
            ' and the method returns "Error".
            Dim sField As String = New SqlCommandBuilder().QuoteIdentifier(chFieldName)
            sSQL = "update tblIMS_CompanyPerson set " & sField & "=@chFieldValue where iId=" & iId

            cmd = New SqlCommand(sSQL, cn)
            ' For text columns a null value is sent as an empty string. Otherwise the string is
            ' still sent as a string parameter and SQL Server converts it to the column's type. So
            ' "12" can update an int column, while a non-numeric value ends in "Error".
            If bFieldTypeChar Then
                cmd.Parameters.AddWithValue("@chFieldValue", If(chFieldValue, ""))
            Else
                cmd.Parameters.AddWithValue("@chFieldValue", CObj(chFieldValue))
            End If
            ' Returns "Z" even when no row has this iId, because the affected row count is not
            ' checked.
            cmd.ExecuteNonQuery()
            Return "Z"
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function


    ''' <summary>
    ''' Returns matching rows as "|"-separated strings, each ended by "~"; it returns "Z1" when
    ''' nothing matches and "Error" on failure. sQ is SQL text placed after the joins, so it must be
    ''' empty or start with a WHERE clause. bC = 2, the default, adds no bC filter, and any other
    ''' value adds one. bDelete = 0 is added only when sQ is empty.
    ''' </summary>
    Public Function Load(ByVal sQ As String, Optional ByVal bC As Integer = 2)
        Dim dr As SqlDataReader
        Dim sResult As String = ""
        Try
            ' Example: Load("", 1) filters with " where  bDelete =0 and bC=1". Load(" where
            ' iId=5", 0) becomes " where iId=5 and bC=0".
            If bC <> 2 Then
                If sQ = "" Then
                    sQ = " where  bDelete =0 and bC=" & bC
                Else
                    sQ = sQ & " and bC=" & bC
                End If
            End If
            cn = connect.SimpleConnectToDB(m_Connection)
            ' bC = 1 uses the layout that carries the job-group description, while 0 and 2 both
            ' use the other layout. The inner joins leave out any row whose iCityCd, or for bC = 1
            ' whose iCJobGroupCd, has no match in its lookup table.
            If bC = 1 Then
                sSQL = "select iUserId,iId,chName,J.chDes as CJobGroup,iCType,tblIMS_City.chDes as City ,chFax,chMobile,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote,C.iDate as iDate from tblIMS_CompanyPerson as C inner join tblIMS_City  on C.iCityCd=tblIMS_City.iCd inner join tblIMS_CJobGroup as J on J.iCd=C.iCJobGroupCd " & sQ
                cmd = New SqlCommand(sSQL, cn)
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

                If dr.HasRows Then
                    While dr.Read
                        ' Builds 15 fields: iUserId, iId, chName, CJobGroup, iCType, City, chFax,
                        ' chMobile, the ten telephones joined by commas, chE_Mail, chWeb_Page,
                        ' chPostalCode, chAddress, chNote and iDate. Every row, including the
                        ' last, ends with "~". Each value is converted to text by late binding, so
                        ' a NULL in any selected column makes the method return "Error".
                        sResult &= LTrim(RTrim(dr("iUserId"))) & "|" _
                                    & LTrim(RTrim(dr("iId"))) & "|" _
                                    & LTrim(RTrim(dr("chName"))) & "|" _
                                    & LTrim(RTrim(dr("CJobGroup"))) & "|" _
                                    & LTrim(RTrim(dr("iCType"))) & "|" _
                                    & LTrim(RTrim(dr("City"))) & "|" _
                                    & LTrim(RTrim(dr("chFax"))) & "|" _
                                    & LTrim(RTrim(dr("chMobile"))) & "|" _
                                    & LTrim(RTrim(dr("chTel1"))) & "," _
                                    & LTrim(RTrim(dr("chTel2"))) & "," _
                                    & LTrim(RTrim(dr("chTel3"))) & "," _
                                    & LTrim(RTrim(dr("chTel4"))) & "," _
                                    & LTrim(RTrim(dr("chTel5"))) & "," _
                                    & LTrim(RTrim(dr("chTel6"))) & "," _
                                    & LTrim(RTrim(dr("chTel7"))) & "," _
                                    & LTrim(RTrim(dr("chTel8"))) & "," _
                                    & LTrim(RTrim(dr("chTel9"))) & "," _
                                    & LTrim(RTrim(dr("chTel10"))) & "|" _
                                    & LTrim(RTrim(dr("chE_Mail"))) & "|" _
                                    & LTrim(RTrim(dr("chWeb_Page"))) & "|" _
                                    & LTrim(RTrim(dr("chPostalCode"))) & "|" _
                                    & LTrim(RTrim(dr("chAddress"))) & "|" _
                                    & LTrim(RTrim(dr("chNote"))) & "|" _
                                    & LTrim(RTrim(dr("iDate"))) & _
                                    "~"
                    End While
                Else
                    sResult = "Z1"
                End If
            Else
                cn = connect.SimpleConnectToDB(m_Connection)
                sSQL = "select iUserId,iId,chName,chPFName,iPJobTitleCd,tblIMS_City.chDes as City ,chFax,chMobile,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote,C.iDate as iDate,bC,iCId from tblIMS_CompanyPerson as C inner join tblIMS_City  on C.iCityCd=tblIMS_City.iCd " & sQ
                cmd = New SqlCommand(sSQL, cn)
                dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
                If dr.HasRows Then
                    While dr.Read
                        ' Builds 17 fields: iUserId, iId, chName, chPFName, iPJobTitleCd, City,
                        ' chFax, chMobile, the comma-joined telephones, chE_Mail, chWeb_Page,
                        ' chPostalCode, chAddress, chNote, iDate, bC and iCId.
                        sResult &= LTrim(RTrim(dr("iUserId"))) & "|" _
                                    & LTrim(RTrim(dr("iId"))) & "|" _
                                    & LTrim(RTrim(dr("chName"))) & "|" _
                                    & LTrim(RTrim(dr("chPFName"))) & "|" _
                                    & LTrim(RTrim(dr("iPJobTitleCd"))) & "|" _
                                    & LTrim(RTrim(dr("City"))) & "|" _
                                    & LTrim(RTrim(dr("chFax"))) & "|" _
                                    & LTrim(RTrim(dr("chMobile"))) & "|" _
                                    & LTrim(RTrim(dr("chTel1"))) & "," _
                                    & LTrim(RTrim(dr("chTel2"))) & "," _
                                    & LTrim(RTrim(dr("chTel3"))) & "," _
                                    & LTrim(RTrim(dr("chTel4"))) & "," _
                                    & LTrim(RTrim(dr("chTel5"))) & "," _
                                    & LTrim(RTrim(dr("chTel6"))) & "," _
                                    & LTrim(RTrim(dr("chTel7"))) & "," _
                                    & LTrim(RTrim(dr("chTel8"))) & "," _
                                    & LTrim(RTrim(dr("chTel9"))) & "," _
                                    & LTrim(RTrim(dr("chTel10"))) & "|" _
                                    & LTrim(RTrim(dr("chE_Mail"))) & "|" _
                                    & LTrim(RTrim(dr("chWeb_Page"))) & "|" _
                                    & LTrim(RTrim(dr("chPostalCode"))) & "|" _
                                    & LTrim(RTrim(dr("chAddress"))) & "|" _
                                    & LTrim(RTrim(dr("chNote"))) & "|" _
                                    & LTrim(RTrim(dr("iDate"))) & "|" _
                                    & LTrim(RTrim(dr("bC"))) & "|" _
                                    & LTrim(RTrim(dr("iCId"))) & _
                                    "~"
                    End While
                Else
                    sResult = "Z1"
                End If
            End If

            Return sResult
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored values for the rows chosen by sQ, which is appended as given and must be
    ''' empty or a complete clause such as a WHERE. No bDelete or bC filter is added. Codes are
    ''' returned in place of lookup descriptions, and because there are no joins, rows with
    ''' unmatched codes still appear.
    ''' </summary>
    Public Function LoadId(ByVal sQ As String)
        Dim dr As SqlDataReader
        Dim sResult As String

        sResult = ""
        Try

            cn = connect.SimpleConnectToDB(m_Connection)

            sSQL = "select iUserId,iId,chName,chPFName,iCJobGroupCd,iCType,iCityCd,chFax,chMobile,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote,iDate,bC,iCId,iPJobTitleCd from tblIMS_CompanyPerson  " & sQ

            cmd = New SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                While dr.Read
                    ' Builds 19 fields: iUserId, iId, chName, chPFName, iCJobGroupCd, iCType,
                    ' iCityCd, chFax, chMobile, the comma-joined telephones, chE_Mail, chWeb_Page,
                    ' chPostalCode, chAddress, chNote, iDate, bC, iCId and iPJobTitleCd.
                    sResult &= LTrim(RTrim(dr("iUserId"))) & "|" _
                                & LTrim(RTrim(dr("iId"))) & "|" _
                                & LTrim(RTrim(dr("chName"))) & "|" _
                                & LTrim(RTrim(dr("chPFName"))) & "|" _
                                & LTrim(RTrim(dr("iCJobGroupCd"))) & "|" _
                                & LTrim(RTrim(dr("iCType"))) & "|" _
                                & LTrim(RTrim(dr("iCityCd"))) & "|" _
                                & LTrim(RTrim(dr("chFax"))) & "|" _
                                & LTrim(RTrim(dr("chMobile"))) & "|" _
                                & LTrim(RTrim(dr("chTel1"))) & "," _
                                & LTrim(RTrim(dr("chTel2"))) & "," _
                                & LTrim(RTrim(dr("chTel3"))) & "," _
                                & LTrim(RTrim(dr("chTel4"))) & "," _
                                & LTrim(RTrim(dr("chTel5"))) & "," _
                                & LTrim(RTrim(dr("chTel6"))) & "," _
                                & LTrim(RTrim(dr("chTel7"))) & "," _
                                & LTrim(RTrim(dr("chTel8"))) & "," _
                                & LTrim(RTrim(dr("chTel9"))) & "," _
                                & LTrim(RTrim(dr("chTel10"))) & "|" _
                                & LTrim(RTrim(dr("chE_Mail"))) & "|" _
                                & LTrim(RTrim(dr("chWeb_Page"))) & "|" _
                                & LTrim(RTrim(dr("chPostalCode"))) & "|" _
                                & LTrim(RTrim(dr("chAddress"))) & "|" _
                                & LTrim(RTrim(dr("chNote"))) & "|" _
                                & LTrim(RTrim(dr("iDate"))) & "|" _
                                & LTrim(RTrim(dr("bC"))) & "|" _
                                & LTrim(RTrim(dr("iCId"))) & "|" _
                                & LTrim(RTrim(dr("iPJobTitleCd"))) & _
                                "~"
                End While
            Else
                sResult = "Z1"
            End If

            Return sResult
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function


    ''' <summary>
    ''' Marks the row with this iId as deleted and, in the same transaction, deactivates the
    ''' tblIMS_Personnel rows whose iUserId equals that iId; it then returns "Z". On failure it
    ''' returns the bare exception message with no "Error" prefix. Callers must therefore treat
    ''' anything other than "Z" or "Z2" as a failure.
    ''' </summary>
    Public Function Delete(ByVal iId As Integer, ByVal iEndWDate As Integer)
        Try

            cn = connect.SimpleConnectToDB(m_Connection)
            ' iCId = iId finds the rows linked to this one. The check ignores bDelete, so even
            ' deleted linked rows block the delete with "Z2" and leave everything unchanged.
            sSQL = "select * from tblIMS_CompanyPerson where iCId=" & iId


            cmd = New SqlCommand(sSQL, cn)
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Return "Z2"
            End If
            dr.Close()
            cn = connect.SimpleConnectToDB(m_Connection)
            tr = cn.BeginTransaction
            sSQL = "select * from tblIMS_CompanyPerson where iId=" & iId
            cmd = New SqlCommand(sSQL, cn, tr)
            Dim adp As New SqlDataAdapter
            adp.SelectCommand = cmd
            Dim ds As New DataSet
            adp.Fill(ds, "tblIMS_CompanyPerson")
            ' The UPDATE text itself names the row. The DataRow edit only gives the row Modified
            ' state so that Update runs the command once. Rows(0) throws when no row has this iId,
            ' which rolls back and returns the message.
            sSQL = "update tblIMS_CompanyPerson set bDelete =1 where iId=" & iId
            cmd = New SqlCommand(sSQL, cn, tr)
            adp.UpdateCommand = cmd
            Dim r As DataRow = ds.Tables(0).Rows(0)
            r("bDelete") = 1
            adp.Update(ds, "tblIMS_CompanyPerson")


            sSQL = "select * from tblIMS_Personnel where iUserId=" & iId

            cmd = New SqlCommand(sSQL, cn, tr)
            adp = New SqlDataAdapter
            adp.SelectCommand = cmd
            ds = New DataSet
            adp.Fill(ds, "tblIMS_Personnel")

            ' One UPDATE statement covers every personnel row with this iUserId, even though only
            ' the first DataRow is marked Modified and the command runs only once. Example: three
            ' matching rows all get bActive=0 and the given iEndWDate.
            If Not ds.Tables(0).Rows.Count = 0 Then


                sSQL = "Update tblIMS_Personnel set bActive=0 ,iEndWDate =" & iEndWDate & " where iUserId=" & iId

                cmd = New SqlCommand(sSQL, cn, tr)
                adp.UpdateCommand = cmd
                r = ds.Tables(0).Rows(0)
                r("bActive") = 0
                r("iEndWDate") = iEndWDate
                adp.Update(ds, "tblIMS_Personnel")
                ' Both branches commit. When there are no personnel rows, only the soft delete is
                ' saved.
                tr.Commit()

            Else : tr.Commit()

            End If


            Return "Z"

        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Return ex.Message
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function


    ''' <summary>
    ''' Removes the row with this iId from the table outright, behind the same linked-row check as
    ''' Delete (which returns "Z2"), and leaves tblIMS_Personnel untouched. It returns "Z" even when
    ''' no row had this iId, because the affected count in ua does not decide the result. Any
    ''' exception gives "Error".
    ''' </summary>
    Public Function Delete_Physical(ByVal iId As Integer, Optional ByVal iDate As Integer = 0)
        Dim dr As SqlDataReader
        Dim ua As Integer
        Try

            cn = connect.SimpleConnectToDB(m_Connection)
            sSQL = "select * from tblIMS_CompanyPerson where iCId=" & iId


            cmd = New SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Return "Z2"
            End If
            dr.Close()

            cn = connect.SimpleConnectToDB(m_Connection)
            tr = cn.BeginTransaction
            sSQL = "Delete from tblIMS_CompanyPerson where iId=" & iId
            cmd = New SqlCommand(sSQL, cn, tr)
            ua = cmd.ExecuteNonQuery
            tr.Commit()
            Return "Z"
        Catch ex As Exception
            If tr IsNot Nothing AndAlso tr.Connection IsNot Nothing Then tr.Rollback()
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns short "~"-ended entries for the non-deleted rows of one bC kind. sQ must be empty or
    ''' a WHERE clause, because " and  bC=" and " and  bDelete=0" are appended to it. When cmp is
    ''' given, the entries are appended to its text. When nothing matches, the result is "Z1" and
    ''' cmp's text is dropped.
    ''' </summary>
    Public Function Load_IdName(ByVal sQ As String, ByVal bC As Integer, Optional ByVal bReserve As Boolean = False, Optional ByRef cmp As String = Nothing)
        Dim dr As SqlDataReader
        Dim sResult As String = ""
        If cmp IsNot Nothing Then sResult = cmp
        Try
            If sQ = "" Then
                sQ = " where bC=" & bC
            Else
                sQ = sQ & " and  bC=" & bC
            End If
            cn = connect.SimpleConnectToDB(m_Connection)
            sSQL = "select * from tblIMS_CompanyPerson " & sQ & " and  bDelete=0 "
            cmd = New SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                ' bC 0 gives "iId|chName chPFName|iPJobTitleCd~" and bC 1 gives "iId|chName~". Any
                ' other bC reads no rows and returns cmp's text or an empty string. Example: with
                ' cmp = "0|All~" and bC 1 matching rows 4 and 9, the result is "0|All~4|N4~9|N9~".
                Select Case bC
                    Case 0
                        While dr.Read
                            sResult &= LTrim(RTrim(dr("iId"))) & "|" _
                                    & LTrim(RTrim(dr("chName"))) & " " _
                                    & LTrim(RTrim(dr("chPFName"))) & "|" _
                                    & LTrim(RTrim(dr("iPJobTitleCd"))) & _
                                    "~"
                        End While
                    Case 1
                        While dr.Read
                            sResult &= LTrim(RTrim(dr("iId"))) & "|" _
                                    & LTrim(RTrim(dr("chName"))) & _
                                    "~"
                        End While
                End Select
            Else
                sResult = "Z1"
            End If
            Return sResult
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Returns a DataTable holding chName and iId of the non-deleted rows of the given bC kind,
    ''' with sQ extended as in Load_IdName. It returns Nothing both when no row matches and on any
    ''' exception, so the result alone cannot tell the two apart.
    ''' </summary>
    Public Function Load_IdNameTable(ByVal sQ As String, ByVal bC As Integer, Optional ByVal bReserve As Boolean = False, Optional ByRef cmp As String = Nothing) As DataTable
        Dim dr As SqlDataReader
        Dim sResult As String = ""
        Dim dt As DataTable
        If cmp IsNot Nothing Then sResult = cmp
        Try
            If sQ = "" Then
                sQ = " where bC=" & bC
            Else
                sQ = sQ & " and  bC=" & bC
            End If
            cn = connect.SimpleConnectToDB(m_Connection)
            sSQL = "select chName,iId from tblIMS_CompanyPerson " & sQ & " and  bDelete=0 "
            cmd = New SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            dt = New DataTable
            If dr.HasRows Then
                dt.Load(dr)
            Else : dt = Nothing
            End If
            Return dt
        Catch ex As Exception
            Return Nothing
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Unlike Load_IdName, bC here only chooses the output format and never filters rows. sQ is
    ''' placed between the table name and " where bDelete=0", so it must be empty or text that is
    ''' valid in that position. bC 0 gives "iId|chName chPFName|iPJobTitleCd~" and bC 1 gives
    ''' "iId|chName|iCJobGroupCd~". Any other value returns an empty string when rows exist.
    ''' </summary>
    Public Function Load_IdName2(ByVal sQ As String, ByVal bC As Integer)
        Dim dr As SqlDataReader
        Dim sResult As String = ""
        Try

            cn = connect.SimpleConnectToDB(m_Connection)
            sSQL = "select * from tblIMS_CompanyPerson " & sQ & " where bDelete=0"
            cmd = New SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                Select Case bC
                    Case 0
                        While dr.Read
                            sResult &= LTrim(RTrim(dr("iId"))) & "|" _
                                    & LTrim(RTrim(dr("chName"))) & " " _
                                    & LTrim(RTrim(dr("chPFName"))) & "|" _
                                    & LTrim(RTrim(dr("iPJobTitleCd"))) & _
                                    "~"
                        End While
                    Case 1
                        While dr.Read
                            sResult &= LTrim(RTrim(dr("iId"))) & "|" _
                                    & LTrim(RTrim(dr("chName"))) & "|" _
                                    & LTrim(RTrim(dr("iCJobGroupCd"))) & _
                                    "~"
                        End While
                End Select
            Else
                sResult = "Z1"
            End If
            Return sResult
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns chName and chPFName of the row whose iId equals iUId, joined by a space. This is the
    ''' reverse order of the "chPFName chName" text that Save and Update return. Deleted rows are
    ''' found too, and if several rows matched, the last one read would decide the result. "Z1"
    ''' means no row was found and "Error" means any failure.
    ''' </summary>
    Public Function Search_LFName(ByVal iUId As Integer) As String
        Dim dr As SqlDataReader
        Dim sResult As String = ""
        Try

            cn = connect.SimpleConnectToDB(m_Connection)
            sSQL = "select C.chName as L,C.chPFName as F from tblIMS_CompanyPerson as C where iId=" & iUId
            cmd = New SqlCommand(sSQL, cn)
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.HasRows Then
                While dr.Read
                    sResult = dr("L") & " " & dr("F")
                End While
            Else
                sResult = "Z1"
            End If
            Return sResult
        Catch ex As Exception
            Return "Error"
        Finally
            If cn.State = ConnectionState.Open Then cn.Close()
        End Try
    End Function
End Class
