' Loads one tblIMS_CompanyPerson row into the current instance, together with the name of the
' person referenced by its iuserId and either its company name or its quarantine entry. Save and
' update send the public fields to clsCompanyPerson to add or change a row. The fields come from
' the caller or from an earlier load. Both write methods judge the result by its first
' "|"-separated token, where "Z" means success. Option Compare Text makes that test ignore case,
' so "z" also matches.
Option Compare Text
Imports System.Data.SqlClient
Imports Norvivex4FrameWork
Imports Tfw.Common
Imports Tfw.Ui
Imports Tfw.Ui.Win
Imports NorvivexSoft.Tfw.Data.Base
Imports NorvivexSoft.BackOffice.Contracts
Imports NorvivexSoft.IMS.Persistence
Imports NorvivexSoft.Domain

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
    Public Shared s_Con As SqlConnection
    ''' <summary>
    ''' Holds the iDate column as text produced by ToString; a NULL column gives an empty string.
    ''' </summary>
    Public iDate As String
    ''' <summary>
    ''' These start as "" and change only when the matching lookup finds a row, so an instance
    ''' loaded twice keeps values from the earlier load.
    ''' </summary>
    Public Companyname As String = ""
    Public sCauser As String = ""
    Public sQurantine As String = ""
    Public sStartQ As String = ""
    Public sEndQ As String = ""

    ''' <summary>
    ''' Fills this instance from the row with the given iId and returns it. Returns Nothing when iId
    ''' is 0, when no connection is obtained, when the join yields no row, or when any step throws.
    ''' </summary>
    Public Function GetContatcInfo(ByVal iId As Integer, ByVal ct As enmConnectionType) As clsContact

        ' Zero means no contact and is answered without opening a connection.
        If iId = 0 Then Return Nothing

        Dim oContact As clsContact = Nothing

        Dim DReader As SqlDataReader = Nothing
        Dim Con As SqlConnection = Nothing

        Try

            Dim Cmd As New SqlCommand
            Dim ClsSql As New clsSQLConnection

            Con = ClsSql.SimpleConnectToDB(Con, "NorvivexCo")

            If Con Is Nothing Then Return Nothing
            Cmd.Connection = Con

            ' The inner join back to the same table on cp.iuserId supplies the referenced person's
            ' names. If that row is missing, the reader is empty and the method returns Nothing
            ' even though the contact row exists.
            Cmd.CommandText = " " &
                    "SELECT cp.chTel1 as chTel1, cp.chTel2 as chTel2 , cp.chTel3 as chTel3 , cp.chTel3 as chTel3 , " &
                    "cp.chTel4 as chTel4 , cp.chTel5 as chTel5 , cp.chTel6 as chTel6 , cp.chTel7 as chTel7 , " &
                    "cp.chTel8 as chTel8 , cp.chTel9 as chTel9 , cp.chTel10 as chTel10 , cp.chFax as chFax , " &
                    "cp.chMobile as chMobile ,  cp.chAddress as chAddress , cp.chE_Mail as chE_Mail , " &
                    "cp.chNote as chNote , cp.chPostalCode as chPostalCode , cp.chWeb_Page as chWeb_Page , " &
                    "cp.iCType as iCType , cp.bC as bC ,  cp.iID as iID , cp.ChName as ChName , cp.ChPFName as ChPFName ," &
                    "cp.iCid as iCid , cp.iDate as iDate , icp.ChPFName as uChPFName , icp.ChName as uChName  " &
                    "FROM dbo.tblIMS_CompanyPerson  cp inner join   dbo.tblIMS_CompanyPerson icp on  " &
                    "icp.iId = cp.iuserId  where cp.iId = " & iId.ToString


            DReader = Cmd.ExecuteReader


            If DReader.HasRows Then
                DReader.Read()

                ' The result is Me, not a new object, so the caller's instance changes in place.
                ' Fields the query does not cover, such as iCityCd, iCJobGroupCd and iPJobTitleCd,
                ' keep their earlier values.
                oContact = Me
                oContact.bDelete = False
                oContact.chAddress = DReader("chAddress").ToString
                oContact.chE_Mail = DReader("chE_Mail").ToString
                oContact.chFax = DReader("chFax").ToString
                oContact.chMobile = DReader("chMobile").ToString
                oContact.chName = DReader("chName").ToString
                oContact.chNote = DReader("chNote").ToString
                oContact.chPFName = DReader("chPFName").ToString
                oContact.chPostalCode = DReader("chPostalCode").ToString
                oContact.chTel1 = DReader("chTel1").ToString
                oContact.chTel2 = DReader("chTel2").ToString
                oContact.chTel3 = DReader("chTel3").ToString
                oContact.chTel4 = DReader("chTel4").ToString
                oContact.chTel5 = DReader("chTel5").ToString
                oContact.chTel6 = DReader("chTel6").ToString
                oContact.chTel7 = DReader("chTel7").ToString
                oContact.chTel8 = DReader("chTel8").ToString
                oContact.chTel9 = DReader("chTel9").ToString
                oContact.chTel10 = DReader("chTel10").ToString
                oContact.chWeb_Page = DReader("chWeb_Page").ToString

                ' These four columns are assigned without ToString. A NULL in any of them raises a
                ' cast error, which the Catch turns into a Nothing result after the string fields
                ' were already written.
                oContact.iCId = DReader("iCId")
                oContact.bC = DReader("bC")
                oContact.iCType = DReader("iCType")
                oContact.iDate = DReader("iDate").ToString
                ' With uChPFName "A" and uChName "B" this gives "A B". When uChPFName is NULL only
                ' "B" remains, with no leading space.
                oContact.sCauser = IIf(IsDBNull(DReader("uchpfName")), "", DReader("uchpfName") & " ") & DReader("uchName")
                oContact.iId = DReader("iId")


            End If

            ' Closed here because the same command and connection run the next lookup.
            DReader.Close()


            If Not oContact Is Nothing Then

                ' A positive iCId names another row of this table whose chName becomes
                ' Companyname. Zero or a negative value takes the quarantine branch instead, so
                ' one call fills only one of the two.
                If oContact.iCId > 0 Then
                    Cmd.CommandText = "Select chName From tblIMS_CompanyPerson Where iId = " & oContact.iCId.ToString
                    DReader = Cmd.ExecuteReader

                    If DReader.HasRows Then
                        DReader.Read()
                        oContact.Companyname = DReader.Item("chName")
                    End If
                    DReader.Close()
                Else
                    ' Matches quarantine rows on iCPId equal to this contact's iId and takes the
                    ' name of the row given by ipid. Only the first match is read.
                    Cmd.CommandText = "select cp.ChName as ChName , cp.chpfname as chpfname , q.iStartDatep as iStartDatep , q.iEndDatep as iEndDatep  from tblIMS_Quarantine q  " &
                                    "inner join tblIms_CompanyPerson cp   " &
                                    "on cp.iid = q.ipid " &
                                    "where q.iCPId = " & oContact.iId.ToString
                    DReader = Cmd.ExecuteReader

                    If DReader.HasRows Then
                        DReader.Read()
                        oContact.sEndQ = DReader.Item("iEndDatep").ToString
                        oContact.sStartQ = DReader.Item("iStartDatep").ToString
                        oContact.sQurantine = IIf(IsDBNull(DReader.Item("chpfname")), "", DReader.Item("chpfname") & " ") & DReader("chName")
                    End If
                    DReader.Close()

                End If


            End If
        Catch ex As System.Exception
            ' Since oContact is Me, a failure partway leaves this instance partly updated even
            ' though Nothing is returned.
            g_main.p_LogMgr.Addlog(ex.Message & " in getcontact Info", enmLogState.Mediume)
            If Not DReader Is Nothing Then
                If Not DReader.IsClosed Then DReader.Close()
            End If
            If Not Con Is Nothing Then Con.Close()
            Return Nothing
        End Try

        If Not DReader Is Nothing Then
            If Not DReader.IsClosed Then DReader.Close()
        End If

        If Not Con Is Nothing Then Con.Close()
        Return oContact
    End Function

    ''' <summary>
    ''' Adds a row from the current fields, passing the logged-in user's id first. For example,
    ''' "Z|42" shows a message and returns "Z|42", while "E|x" returns "". If the call or the
    ''' parsing throws, it returns the retry text.
    ''' </summary>
    Public Function Save() As String
        Dim oCompanyPerson As New clsCompanyPerson
        Dim sMsg As String
        Try

            sMsg = oCompanyPerson.Save(g_main.m_SimpleSecurityManager.m_UserInfo.iId, chName, chPFName, iCJobGroupCd, iCType, iCityCd, _
                  chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, _
                  0, chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, _
                  chTel8, chTel9, chTel10, bC, iCId, iPJobTitleCd)


            Dim controlParam() As String = sMsg.Split("|")
            Select Case controlParam(0)

                Case "Z"

                    MsgBox("Successfully Added!")
                    Return sMsg

            End Select

            Return ""

        Catch ex As System.Exception
            ShowError(ex.Message, "Save in PhoneBook", enmLogState.Mediume)
            GoTo cm

        End Try
cm:     Return "Can not Add Now Retry again..."

    End Function


    ''' <summary>
    ''' Sends the current iId, with 1 as the second argument, and applies the same "Z" test as Save.
    ''' There is no Try here, so exceptions from Update or from splitting the result reach the
    ''' caller.
    ''' </summary>
    Public Function update() As String

        Dim oCompanyPerson As New clsCompanyPerson


        Dim sMsg As String
        sMsg = oCompanyPerson.Update(iId, 1, chName, chPFName, iCJobGroupCd, iCType, iCityCd, _
              chFax, chMobile, chE_Mail, chWeb_Page, chPostalCode, chAddress, chNote, _
              0, chTel1, chTel2, chTel3, chTel4, chTel5, chTel6, chTel7, _
              chTel8, chTel9, chTel10, bC, iCId, iPJobTitleCd)

        Dim controlParam() As String = sMsg.Split("|")
        Select Case controlParam(0)

            Case "Z"

                MsgBox("Successfully Updated!")

                Return sMsg

        End Select

        Return ""

    End Function

End Class
