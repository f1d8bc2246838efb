' Inserts contact rows into tblIMS_CompanyPerson after checking for duplicates, using the
' connection and WabManager handed to the constructor. Save first looks for an undeleted row with
' the same names, iCId and bC. When bC is zero and no chPFName is given, it also looks for a
' same-name match, which the user may confirm through a dlgMsgBox; that answer is kept in
' main.addAllreadyExist across calls. It then takes the next iId as max plus one, inserts inside a
' transaction and raises OnSendComplited. It returns the new id, -2 for a duplicate (id set to the
' existing row's value), or -1 on error.
Namespace Internals
    Public Class clstblCompantPerson
        ''' <summary>
        ''' Kept at class level so the Catch block can log whichever statement was built last.
        ''' </summary>
        Dim sSQL As String
        Dim sResult As String
        Private cn As SqlClient.SqlConnection
        Private cmd As SqlClient.SqlCommand
        ''' <summary>
        ''' Holds the transaction only around the insert, so the Catch block knows whether there is
        ''' anything to roll back.
        ''' </summary>
        Private tr As SqlClient.SqlTransaction
        Private main As WabManager

        Private iUserId As Integer

        ''' <summary>
        ''' Raised only after a successful commit, carrying the id given to the new row.
        ''' </summary>
        Public Event OnSendComplited(ByVal iSendId As Integer)

        ''' <summary>
        ''' The ByRef id is written only on a duplicate. On success the new id is the return value
        ''' instead.
        ''' </summary>
        Public Function Save(ByVal iUId As Integer, ByVal chName As String, ByVal chPFName As String, ByVal iCJobGroupCd As Integer, _
                             ByVal iCType As Integer, ByVal iCityCd As Integer, ByVal chFax As String, ByVal chMobile As String, _
                             ByVal chE_Mail As String, ByVal chWeb_Page As String, ByVal chPostalCode As String, _
                             ByVal chAddress As String, ByVal chNote As String, ByVal iDate As Integer, _
                             ByVal chTel1 As String, ByVal chTel2 As String, ByVal chTel3 As String, ByVal chTel4 As String, _
                             ByVal chTel5 As String, ByVal chTel6 As String, ByVal chTel7 As String, ByVal chTel8 As String, _
                             ByVal chTel9 As String, ByVal chTel10 As String, ByRef id As Integer, Optional ByVal bC As Integer = 1, _
                             Optional ByVal iCId As Integer = 0, Optional ByVal iPJobTitleCd As Integer = -1) As Long
            Dim iNewId As Integer
            Dim dr As SqlClient.SqlDataReader = Nothing
            tr = Nothing
            Try

                ' iCId and bC are joined in as numbers, and the names are parameters. Nothing
                ' becomes an empty string, matching how the insert stores names.
                sSQL = "select * from tblIMS_CompanyPerson where chName=@chName and chPFName=@chPFName and bDelete =0 and iCId=" & iCId & " and bC = " & bC
                cmd = New SqlClient.SqlCommand(sSQL, cn)
                cmd.Parameters.AddWithValue("@chName", If(chName, ""))
                cmd.Parameters.AddWithValue("@chPFName", If(chPFName, ""))
                If dr Is Nothing OrElse dr.IsClosed = True Then
                Else
                    dr.Close()
                End If
                dr = cmd.ExecuteReader
                If dr.HasRows = True Then
                    dr.Read()
                    ' Reads the second column of select *, so this depends on the table's column
                    ' order.
                    id = dr.GetInt32(1)
                    dr.Close()
                    Return -2
                Else
                    dr.Close()
                End If

                ' Comparing the Integer bC with False is true when bC is 0. This looser name-only
                ' check runs only for entries without a chPFName.
                If bC = False And If(chPFName, "").Length = 0 Then
                    sSQL = "select * from tblIMS_CompanyPerson where chName=@chName  and bDelete =0 and iCId=" & iCId & " and bc = 0"
                    cmd = New SqlClient.SqlCommand(sSQL, cn)
                    cmd.Parameters.AddWithValue("@chName", If(chName, ""))
                    If Not dr Is Nothing AndAlso dr.IsClosed = False Then dr.Close()
                    dr = cmd.ExecuteReader
                    If dr.HasRows = True Then
                        dr.Read()
                        Dim f As New dlgMsgBox
                        ' Asks only when no earlier "to all" answer exists and the matching row
                        ' has a non-empty chpfName.
                        If main.addAllreadyExist = enmAlreadyExitststate.None And IIf(IsDBNull(dr("chpfName")), "", dr("chpfName")).ToString.Length > 0 Then
                            f.lblExistContact.Text = IIf(IsDBNull(dr("chPFName")), "", dr("chPFName") & " ") & IIf(IsDBNull(dr("chName")), "", dr("chName"))
                            f.lblNewContact.Text = IIf(If(chPFName, "").Length > 0, chPFName & " ", chPFName & " ") & chName
                            ' Cancel rejects this entry and remembers NotoAll. Yes accepts only
                            ' this one. OK accepts it and remembers YestoAll for later calls. Any
                            ' other result rejects.
                            Select Case f.ShowDialog()
                                Case DialogResult.Cancel
                                    main.addAllreadyExist = enmAlreadyExitststate.NotoAll
                                    id = dr.GetInt32(1)
                                    dr.Close()
                                    Return -2
                                Case DialogResult.Yes
                                Case DialogResult.OK
                                    main.addAllreadyExist = enmAlreadyExitststate.YestoAll
                                Case Else
                                    id = dr.GetInt32(1)
                                    dr.Close()
                                    Return -2
                            End Select
                        ElseIf main.addAllreadyExist = enmAlreadyExitststate.YestoAll Then
                        Else
                            ' Reached when the state is NotoAll, or None with an empty chpfName on
                            ' the existing row. The entry is treated as a duplicate without
                            ' asking.
                            id = dr.GetInt32(1)
                            dr.Close()
                            Return -2
                        End If
                    End If
                End If
                ' A reader must be closed before the next command runs on this connection. When bC
                ' is nonzero it was already closed above.
                dr.Close()

                ' MAX always yields one row. It is NULL on an empty table, giving id 1; a maximum
                ' of 41 gives 42.
                sSQL = "select max(iId)  as M from  tblIMS_CompanyPerson"
                cmd = New SqlClient.SqlCommand(sSQL, cn)
                dr = cmd.ExecuteReader
                If dr.HasRows = True Then
                    While dr.Read
                        If dr("M").GetType Is GetType(DBNull) Then
                            iNewId = 1
                        Else
                            iNewId = dr("M") + 1
                        End If
                    End While
                Else
                    iNewId = 1
                End If
                dr.Close()

                ' The transaction covers only the insert. The new id was read before it began.
                tr = cn.BeginTransaction
                ' Numeric values are joined into the text while string values go through
                ' parameters. bDelete is written as 0, so the duplicate checks will find this row
                ' later.
                sSQL = "insert into tblIMS_CompanyPerson(iUserId ,iId,chName,chPFName,iCJobGroupCd,iCType,iCityCd,chFax,chMobile,chE_Mail,chWeb_Page,chPostalCode,chAddress,chNote, iDate,chTel1,chTel2,chTel3,chTel4,chTel5,chTel6,chTel7,chTel8,chTel9,chTel10,bC,iCId ,iPJobTitleCd,bDelete) values(" & _
                iUId & "," & _
                iNewId & ",@chName,@chPFName," & _
                iCJobGroupCd & "," & _
                iCType & "," & _
                iCityCd & ",@chFax,@chMobile,@chE_Mail,@chWeb_Page,@chPostalCode,@chAddress,@chNote," & _
                iDate & ",@chTel1,@chTel2,@chTel3,@chTel4,@chTel5,@chTel6,@chTel7,@chTel8,@chTel9,@chTel10," & _
                bC & "," & _
                iCId & "," & _
                iPJobTitleCd & ",0)"
                cmd = New SqlClient.SqlCommand(sSQL, cn, tr)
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
                cmd.ExecuteNonQuery()
                tr.Commit()
                ' Cleared right after commit, so an exception from an OnSendComplited handler
                ' reaches the Catch without rolling back a committed transaction.
                tr = Nothing
                RaiseEvent OnSendComplited(iNewId)
                Return iNewId
            Catch ex As Exception
                ' Logs the input values together with the last SQL, then the SQL again at error
                ' level.
                main.Addlog("clsCompanyPerson_Save " & iUId & "|" & iNewId & "|" & chName & "|" & iCType & "|" & iCJobGroupCd & "|" & _
                            iCityCd & "|" & chFax & "|" & chE_Mail & "|" & chWeb_Page & "|" & chPostalCode & "|" & chAddress & "|" & chNote _
                            & "|" & iDate & "|" & bC & "|" & iCId & "|" & iPJobTitleCd & "   --" & sSQL, main.LogLevel)
                main.Addlog(sSQL, LogState.Errors)
                ' tr is Nothing if the failure happened before the insert began or after the
                ' commit.
                If tr IsNot Nothing Then tr.Rollback()
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Keeps the caller's connection and manager. The connection is never opened here, so the
        ''' caller must pass one that is already open before Save runs.
        ''' </summary>
        Sub New(ByRef cm As SqlClient.SqlConnection, ByRef m As WabManager)
            Me.sSQL = ""
            Me.iUserId = 1
            Me.cn = cm
            Me.main = m
        End Sub
    End Class
End Namespace
