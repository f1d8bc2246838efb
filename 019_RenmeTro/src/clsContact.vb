' Loads one contact record into this object's public fields and sends those fields on to
' clsCompanyPerson to add or update a record. GetContatcInfo reads the person row together with
' the name of the person it points to through iuserId. It then either reads the company name, when
' iCId is positive, or reads a quarantine row. Save and update both treat a result whose first
' "|"-separated token is "Z" as success, and both need iDate to hold an integer string.
Imports System
Imports System.Data.SqlClient
Imports NorvivexSecurityManager
Imports NorvivexFileProperties = RenmeTro.clsRenmeTro
Public Class clsContact

    Public iUerId As Integer

    Public iId As Integer
    Public chName As String
    Public chPFName As String
    Public bC As Boolean
    Public iCJobGroupCd As Integer
    Public iCType As Integer
    Public iCityCd As Integer
    Public chFax As String
    Public chTel1 As String
    Public chTel2 As String
    Public chTel3 As String
    Public chTel4 As String
    Public chTel5 As String
    Public chTel6 As String
    Public chTel7 As String
    Public chTel8 As String
    Public chTel9 As String
    Public chTel10 As String
    Public chMobile As String
    Public chE_Mail As String
    Public chWeb_Page As String
    Public chPostalCode As String
    Public chAddress As String
    Public chNote As String
    Public iPJobTitleCd As Integer
    Public iCId As Integer
    Public bDelete As Boolean
    ''' <summary>
    ''' Kept as text because it is read with ToString; Save and update convert it back with
    ''' CType(iDate, Integer).
    ''' </summary>
    Public iDate As String
    ''' <summary>
    ''' These start as "", so a contact whose lookups find nothing keeps empty strings rather than
    ''' Nothing.
    ''' </summary>
    Public Companyname As String = ""
	Public sCauser As String = ""
    Public sQurantine As String = ""
    Public sStartQ As String = ""
    Public sEndQ As String = ""
 Public shared s_Con as SqlConnection



    ''' <summary>
    ''' Fills and returns this same instance, not a new one; callers get Nothing when no row matches
    ''' or when any step throws.
    ''' </summary>
    Public Function GetContatcInfo(ByVal iId As Integer) As clsContact
        ' An id of zero returns Nothing before any connection is opened.
        If iId = 0 Then Return Nothing

        Dim cn As SqlConnection
        Dim retVal As clsContact = Nothing
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        cn = Nothing
        Try
            cmd = New SqlCommand
            Dim oSql As New clsSQLConnection
            cn = oSql.SimpleConnectToDB(cn)
            If (cn Is Nothing) Then Return Nothing
            cmd.Connection = cn
            cmd.CommandText = " SELECT cp.chTel1 as chTel1, cp.chTel2 as chTel2 ," & _
                                                " cp.chTel3 as chTel3 , cp.chTel3 as chTel3 ," & _
                                                " cp.chTel4 as chTel4 , cp.chTel5 as chTel5 ," & _
                                                " cp.chTel6 as chTel6 , cp.chTel7 as chTel7 ," & _
                                                " cp.chTel8 as chTel8 , cp.chTel9 as chTel9 ," & _
                                                " cp.chTel10 as chTel10 , cp.chFax as chFax ," & _
                                                " cp.chMobile as chMobile , "
            cmd.CommandText = cmd.CommandText & _
                                                " cp.chAddress as chAddress ," & _
                                                " cp.chE_Mail as chE_Mail , cp.chNote as chNote ," & _
                                                " cp.chPostalCode as chPostalCode , cp.chWeb_Page as chWeb_Page ," & _
                                                " cp.iCType as iCType , cp.bC as bC , "
            ' The inner join on icp.iId = cp.iuserId drops rows whose iuserId matches no person,
            ' so those contacts come back as Nothing.
            cmd.CommandText = cmd.CommandText & _
                                                " cp.iID as iID , cp.ChName as ChName , " & _
                                                "cp.ChPFName as ChPFName ,cp.iCid as iCid , cp.iDate as iDate ," & _
                                                " icp.ChPFName as uChPFName , icp.ChName as uChName " & _
                                                " FROM dbo.tblIMS_CompanyPerson " & _
                                                " cp inner join " & _
                                                "  dbo.tblIMS_CompanyPerson icp on " & _
                                                " icp.iId = cp.iuserId  where cp.iId = " & iId.ToString
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' From here on the fields of Me are overwritten one by one. A DBNull in a string
                ' column throws at its CType and lands in the Catch, leaving the object partly
                ' filled.
                retVal = Me
                retVal.bDelete = False
                retVal.chAddress = CType(dr.Item("chAddress"), String)
                retVal.chE_Mail = CType(dr.Item("chE_Mail"), String)
                retVal.chFax = CType(dr.Item("chFax"), String)
                retVal.chMobile = CType(dr.Item("chMobile"), String)
                retVal.chName = CType(dr.Item("chName"), String)
                retVal.chNote = CType(dr.Item("chNote"), String)
                retVal.chPFName = CType(dr.Item("chPFName"), String)
                retVal.chPostalCode = CType(dr.Item("chPostalCode"), String)
                retVal.chTel1 = CType(dr.Item("chTel1"), String)
                retVal.chTel2 = CType(dr.Item("chTel2"), String)
                retVal.chTel3 = CType(dr.Item("chTel3"), String)
                retVal.chTel4 = CType(dr.Item("chTel4"), String)
                retVal.chTel5 = CType(dr.Item("chTel5"), String)
                retVal.chTel6 = CType(dr.Item("chTel6"), String)
                retVal.chTel7 = CType(dr.Item("chTel7"), String)
                retVal.chTel8 = CType(dr.Item("chTel8"), String)
                retVal.chTel9 = CType(dr.Item("chTel9"), String)
                retVal.chTel10 = CType(dr.Item("chTel10"), String)
                retVal.chWeb_Page = CType(dr.Item("chWeb_Page"), String)
                retVal.iCId = CType(dr.Item("iCId"), Integer)
                retVal.bC = CType(dr.Item("bC"), Boolean)
                retVal.iCType = CType(dr.Item("iCType"), Integer)
                retVal.iDate = dr.Item("iDate").ToString()
				' Joins the creator's first-name part, plus a space, to the name; for example "X"
				' and "Y" give "X Y", and a null first-name part gives just "Y".
				retVal.sCauser = IIf(IsDBNull(dr.Item("uchpfName")), "", dr("uchpfName") & " ") & dr.Item("uchName")
                retVal.iId = CType(dr.Item("iId"), Integer)
            End If
            ' The reader is closed here so that the same command and connection can run the next
            ' query.
            dr.Close()


            'Get Quarantine....

            If Not retVal Is Nothing Then
                ' A positive iCId means the contact belongs to a company, so only the company name
                ' is fetched; otherwise the quarantine lookup runs instead.
                If retVal.iCId > 0 Then
                    cmd.CommandText = "Select chName From tblIMS_CompanyPerson Where iId = " & retVal.iCId.ToString
                    dr = cmd.ExecuteReader
                    If dr.HasRows Then
                        dr.Read()
                        retVal.Companyname = CType(dr.Item("chName"), String)
                    End If
                    dr.Close()
                Else
                    ' Only the first matching quarantine row is read, even when several exist.
                    cmd.CommandText = "select cp.ChName as ChName , cp.chpfname as chpfname , q.iStartDatep as iStartDatep , q.iEndDatep as iEndDatep " & _
                                        " from tblIMS_Quarantine q " & _
                                        " inner join tblIms_CompanyPerson cp  " & _
                                        " on cp.iid = q.ipid where q.iCPId = " & retVal.iId.ToString
                    dr = cmd.ExecuteReader
                    If dr.HasRows Then
                        dr.Read()

                        ' Dates are stored exactly as the column's ToString gives them, with no
                        ' formatting.
                        retVal.sEndQ = dr.Item("iEndDatep").ToString
                        retVal.sStartQ = dr.Item("iStartDatep").ToString
                        ' Same first-name-plus-name joining as sCauser, applied to the person
                        ' joined through q.ipid.
                        retVal.sQurantine = IIf(IsDBNull(dr.Item("chpfname")), "", dr("chpfname") & " ") & dr.Item("chName")

                    End If
                    dr.Close()
                End If
            End If


        Catch ex As Exception
            ' On any failure, the reader and connection are closed and the partly filled object is
            ' discarded by returning Nothing.
            If Not dr Is Nothing Then
                If Not dr.IsClosed Then dr.Close()
            End If
            If Not cn Is Nothing Then
                cn.Close()
            End If
            Return Nothing
        End Try
        ' Normal exit: the reader is usually closed already at this point, and the connection is
        ' closed before the result is returned.
        If Not (dr Is Nothing OrElse dr.IsClosed) Then dr.Close()
        If Not cn Is Nothing Then
            cn.Close()
        End If
        Return retVal
    End Function


    ''' <summary>
    ''' Returns the full result string on success (for example "Z|…"), "" on any other first token,
    ''' and the retry message only when an exception is swallowed.
    ''' </summary>
    Public Function Save() As String
        Dim cpX As New clsCompanyPerson
        Dim retVal As String
        Try
            ' CType(bC, Integer) turns True into -1 and False into 0. A non-numeric iDate throws
            ' here and ends up at the retry message.
            retVal = cpX.Save(clsRenmeTro.m_iUserId, chName, chPFName, iCJobGroupCd, iCType, iCityCd, chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, CType(iDate, Integer), chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, chTel8, chTel9, chTel10, CType(bC, Integer), iCId, iPJobTitleCd)
            ' Only the first token counts: "Z|12" selects "Z", and "" falls to Case Else.
            Select Case retVal.Split("|")(0)
                Case "Z" 'Success
                    MsgBox("Successfully Added!")
                    Return retVal
                Case Else 'Error
                    Return ""
            End Select
        Catch ex As Exception
        End Try
        Return "Can not Add Now Retry again..."
    End Function

    ''' <summary>
    ''' Same contract as Save but keyed by iId, and with no Try, so a bad iDate or a failing call
    ''' propagates to the caller.
    ''' </summary>
    Public Function update() As String

        Dim cpX As New clsCompanyPerson
        Dim retVal As String
		retVal = cpX.Update(iId, clsRenmeTro.m_iUserId, chName, chPFName, iCJobGroupCd, iCType, iCityCd, chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, CType(iDate, Integer), chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, chTel8, chTel9, chTel10, CType(bC, Integer), iCId, iPJobTitleCd)
        Select Case retVal.Split("|")(0)
            Case "Z" 'Success
                MsgBox("Successfully Updated!")
                Return retVal
            Case Else 'Error
                Return ""
        End Select

    End Function

End Class
